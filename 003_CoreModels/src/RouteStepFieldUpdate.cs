using System;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Route Step Field Update to map to RouteStepFieldUpdateID
    /// </summary>
    public class RouteStepFieldUpdate : IModelBase
    {
        /// <summary>
        /// Route Step Field Update ID
        /// </summary>
        public long RouteStepFieldUpdateID { get; set; }

        /// <summary>
        /// Route Step ID
        /// </summary>
        public long RouteStepID { get; set; }

        /// <summary>
        /// Field Number
        /// </summary>
        public int UpdateFieldNumber { get; set; }

        /// <summary>
        /// Field Value
        /// </summary>
        public string UpdateFieldValue { get; set; }

        /// <summary>
        /// Field Update Condition
        /// </summary>
        public RouteStepFieldUpdateCondition FieldUpdateCondition { get; set; }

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
        public RouteStepFieldUpdate()
        {
            RouteStepFieldUpdateID = 0;
            RouteStepID = 0;
            // UpdateFieldNumber is an int here, while RouteStep.UpdateFieldNumber is a long.
            // Values copied between the two must fit in an int.
            UpdateFieldNumber = 0;
            UpdateFieldValue = string.Empty;
            // New field updates default to being applied when the step is completed.
            FieldUpdateCondition = RouteStepFieldUpdateCondition.OnStepCompleted;
        }

        #endregion // Constructors
    }
}
