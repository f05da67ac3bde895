using System;
using System.ComponentModel;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{

    /// <summary>
    /// Route Step Checklist to map to RouteStepChecklistID
    /// </summary>
    public class RouteStepChecklist : IModelBase
    {
        /// <summary>
        /// Route Step Checklist ID
        /// </summary>
        public long RouteStepChecklistID { get; set; }

        /// <summary>
        /// Route Step ID
        /// </summary>
        public long RouteStepID { get; set; }

        /// <summary>
        /// Route Step Task ID
        /// </summary>
        public long RouteStepTaskID { get; set; }

        /// <summary>
        /// Checklist Order
        /// </summary>
        public long ChecklistOrder { get; set; }

        /// <summary>
        /// Checklist Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Checklist Description
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Is Required
        /// </summary>
        public bool Required { get; set; }

        /// <summary>
        /// Created By
        /// </summary>
        public long CreatedBy { get; set; }

        /// <summary>
        /// Created Date
        /// </summary>
        public DateTime CreatedTime { get; set; }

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
        /// Extended properties are left null by the constructor.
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

        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public RouteStepChecklist()
        {
            // ChecklistOrder starts at zero, so new entries sort first until given an order.
            RouteStepChecklistID = 0;
            RouteStepID = 0;
            RouteStepTaskID = 0;
            ChecklistOrder = 0;
            Name = string.Empty;
            Description = string.Empty;
            // New checklist entries start as optional.
            Required = false;
            CreatedBy = 0;
            // CreatedTime uses the 1990 sentinel, and CreatedBy zero means no creator has been
            // recorded.
            CreatedTime = new DateTime(1990, 1, 1);
        }

        #endregion // Constructors
    }
}
