using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Route Step Task to map to RouteStepTaskID
    /// </summary>
    public class RouteStepTask : IModelBase
    {
        /// <summary>
        /// Route Step Task ID
        /// </summary>
        public long RouteStepTaskID { get; set; }

        /// <summary>
        /// Route Step ID
        /// </summary>
        public long RouteStepID { get; set; }

        /// <summary>
        /// Child Route ID
        /// </summary>
        public long ChildRouteID { get; set; }

        /// <summary>
        /// Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Icon Number
        /// </summary>
        public long IconNumber { get; set; }

        /// <summary>
        /// Task Order
        /// </summary>
        public long TaskOrder { get; set; }

        /// <summary>
        /// Action Type
        /// </summary>
        public RouteStepTaskButtonAction ActionType { get; set; }

        /// <summary>
        /// Action Number
        /// </summary>
        public long ActionNum { get; set; }

        /// <summary>
        /// Caption
        /// </summary>
        public string Caption { get; set; }

        /// <summary>
        /// Task Action Step
        /// </summary>
        public RouteStepTaskWorkflowAction ActionStep { get; set; }

        /// <summary>
        /// Auto Number
        /// </summary>
        public long AutoNum { get; set; }

        /// <summary>
        /// User Picker Filter
        /// </summary>
        public string UserPickerFilter { get; set; }

        /// <summary>
        /// Prompt
        /// </summary>
        public string Prompt { get; set; }

        /// <summary>
        /// Prompt For Notes
        /// </summary>
        public bool PromptForNotes { get; set; }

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
        /// Extended properties for this task. The constructor leaves both this collection and the
        /// Checklist list null.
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
        /// Collection of route step checklist items
        /// </summary>
        public List<RouteStepChecklist> Checklist { get; set; }

        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public RouteStepTask()
        {
            RouteStepTaskID = 0;
            RouteStepID = 0;
            // A ChildRouteID of zero means the task does not point to a child route.
            ChildRouteID = 0;
            Name = string.Empty;
            IconNumber = 0;
            TaskOrder = 0;
            // ActionType and ActionStep both start as None, so the task has no action until these
            // are set.
            ActionType = RouteStepTaskButtonAction.None;
            ActionNum = 0;
            Caption = string.Empty;
            ActionStep = RouteStepTaskWorkflowAction.None;
            AutoNum = 0;
            UserPickerFilter = string.Empty;
            Prompt = string.Empty;
            PromptForNotes = false;
        }

        #endregion // Constructors
    }
}
