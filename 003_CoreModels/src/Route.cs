using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{

    /// <summary>
    /// Route Model Class
    /// </summary>
    public class Route : IModelBase
    {
        /// <summary>
        /// Project ID
        /// </summary>
        public long ProjectID { get; set; }

        /// <summary>
        /// Route ID
        /// </summary>
        public long RouteID { get; set; }

        /// <summary>
        /// Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Process ID
        /// </summary>
        public long ProcessID { get; set; }

        /// <summary>
        /// Hidden
        /// </summary>
        public RouteHidden Hidden { get; set; }

        /// <summary>
        /// Route Type
        /// </summary>
        public RouteType RouteType { get; set; }

        /// <summary>
        /// Is Routed By Automation
        /// </summary>
        public bool IsAutomationProcess { get; set; }

        /// <summary>
        /// Business Days
        /// </summary>
        public bool BusinessDays { get; set; }

        /// <summary>
        /// Display Name
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// Scheduled
        /// </summary>
        public bool Scheduled { get; set; }

        /// <summary>
        /// Next Run Date
        /// </summary>
        public string NextRunDate { get; set; }

        /// <summary>
        /// Last Run Date
        /// </summary>
        public string LastRunDate { get; set; }

        /// <summary>
        /// Parent Route ID
        /// </summary>
        public long ParentRouteID { get; set; }

        /// <summary>
        /// Parent Route Name
        /// </summary>
        public string ParentRouteName { get; set; }

        /// <summary>
        /// Parent Route Type
        /// </summary>
        public RouteType ParentRouteType { get; set; }

        /// <summary>
        /// Exception Step User ID
        /// </summary>
        public long ExceptionStepUserID { get; set; }

        /// <summary>
        /// Is Exception Group
        /// </summary>
        public bool IsExceptionGroup { get; set; }

        /// <summary>
        /// Workflow From Email
        /// </summary>
        public string WorkflowFromEmail { get; set; }

        /// <summary>
        /// Flag if delegation is allowed for this workflow
        /// </summary>
        public bool Delegation { get; set; }

        /// <summary>
        /// Sort Order
        /// </summary>
        public string CustomSort { get; set; }

        /// <summary>
        /// Sync flag for thsi object
        /// </summary>
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// Context of this viewer
        /// </summary>
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Extended properties for this route. The constructor does not create this collection or
        /// the step, item and revision lists, so all of them start null.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// Total Count for this object
        /// </summary>
        public long TotalCount { get; set; }

        /// <summary>
        /// Object type
        /// </summary>
        public int ObjectType { get; set; }

        /// <summary>
        /// The collection of route steps
        /// </summary>
        public List<RouteStep> RouteSteps { get; set; }

        /// <summary>
        /// The collection of routed items
        /// </summary>
        public List<RoutedItem> RoutedItems { get; set; }

        /// <summary>
        /// The collection of route revisions
        /// </summary>
        public List<ProcessRouteRevision> ProcessRouteRevisions { get; set; }

        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public Route()
        {
            // A zero RouteID and ParentRouteID mean no route and no parent route has been assigned
            // yet.
            ProjectID = 0;
            RouteID = 0;
            Name = string.Empty;
            ProcessID = 0;
            // Hidden, RouteType and ParentRouteType start as Unknown, so code reading a new route
            // must not treat it as a known type.
            Hidden = RouteHidden.Unknown;
            RouteType = RouteType.Unknown;
            IsAutomationProcess = false;
            BusinessDays = false;
            DisplayName = string.Empty;
            Scheduled = false;
            // The run dates are kept as strings and start empty rather than as a sentinel date,
            // unlike the DateTime fields on the other models.
            NextRunDate = string.Empty;
            LastRunDate = string.Empty;
            ParentRouteID = 0;
            ParentRouteName = string.Empty;
            ParentRouteType = RouteType.Unknown;
            ExceptionStepUserID = 0;
            // WorkflowFromEmail starts empty, and delegation stays off until it is set explicitly.
            WorkflowFromEmail = string.Empty;
            Delegation = false;
        }

        #endregion // Constructors
    }
}
