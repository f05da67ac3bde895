using System.Collections;

namespace Core.Models
{
    /// <summary>
    /// This class holds business objects for use in the routing rules
    /// </summary>
    public class RoutingRuleContext
    {
        /// <summary>
        /// Basic constructor
        /// </summary>
        public RoutingRuleContext()
        {
        }

        /// <summary>
        /// Business class holding logged in user information
        /// </summary>
        public BaseBusiness Business { get; set; }

        /// <summary>
        /// Project object
        /// </summary>
        public Project Project { get; set; }

        /// <summary>
        /// File object
        /// </summary>
        public File File { get; set; }

        /// <summary>
        /// Document object
        /// </summary>
        public Document Document { get; set; }

        /// <summary>
        /// Routed item object
        /// </summary>
        public RoutedItem RoutedItem { get; set; }

        /// <summary>
        /// Route Step object
        /// </summary>
        public RouteStep RouteStep { get; set; }

        /// <summary>
        /// Route object
        /// </summary>
        public Route Route { get; set; }

        /// <summary>
        /// Rule object
        /// </summary>
        public Rule ExecutingRule { get; set; }

        /// <summary>
        /// Hastable dictionary object
        /// </summary>
        public Hashtable Dictionary { get; set; }

        /// <summary>
        /// RoutePath object
        /// </summary>
        public RoutePath RoutePath { get; set; }

        /// <summary>
        /// The item that will be 'touched' to maintain viewer context
        /// </summary>
        /// <remarks>
        /// This can be the file, document, route or routeditem
        /// </remarks>
        public object DesignerItem { get; set; }

        /// <summary>
        ///  This will allow a route rule to dynamically set the number of the next gostep
        /// a value of zero retains original behaviour.
        /// </summary>
        public int GoToStepNumber { get; set; }
    }
}
