using System.Collections.Generic;
using System.Xml.Serialization;

using Core.Models.Enums;

namespace Core.Models
{
    /// <summary>
    /// Single rule class
    /// </summary>
    public class Rule
    {
        /// <summary>
        /// Basic constructor
        /// </summary>
        public Rule()
        {
        }

        /// <summary>
        /// Operational context for routing rules
        /// </summary>
        public RoutingRuleContext Context { get; set; }

        /// <summary>
        /// Name of the rullle
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Order the rule will fire
        /// </summary>
        public int Order { get; set; }

        /// <summary>
        /// When the rules is to execute
        /// </summary>
        public RoutingRuleRunWhen RunWhen { get; set; }

        /// <summary>
        /// This is dynamically set from the routing rule runner,
        /// this is set by rules on the fly
        /// to allow for dynamic processing
        /// </summary>
        public RoutingRuleRunWhen CurrentRunWhen { get; set; }

        /// <summary>
        /// Evaluation type
        /// </summary>
        public RoutingRuleEvaluationType EvaluationType { get; set; }

        /// <summary>
        /// Collection of rule conditions
        /// </summary>
        public List<Condition> Conditions { get; set; }

        /// <summary>
        /// The actions to take on the rule when evaluation criteria has passed
        /// </summary>
        public List<System.Action> Actions { get; set; }
    }
}
