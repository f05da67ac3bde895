using System;
using System.ComponentModel;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{

    /// <summary>
    /// Routestep to map to RouteStepID
    /// </summary>
    public class RouteStep : IModelBase
    {
        /// <summary>
        /// Route ID
        /// </summary>
        public long RouteID { get; set; }

        /// <summary>
        /// Route Step ID
        /// </summary>
        public long RouteStepID { get; set; }

        /// <summary>
        /// Step Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Step Number
        /// </summary>
        public long StepNumber { get; set; }

        /// <summary>
        /// User ID
        /// </summary>
        public long UserID { get; set; }

        /// <summary>
        /// Due Days
        /// </summary>
        public long DueDays { get; set; }

        /// <summary>
        /// Step Percent
        /// </summary>
        public int StepPercent { get; set; }

        /// <summary>
        /// Number Processed
        /// </summary>
        public long NumProcessed { get; set; }

        /// <summary>
        /// Next Route ID
        /// </summary>
        public long NextRouteID { get; set; }

        /// <summary>
        /// User List
        /// </summary>
        public string UserList { get; set; }

        /// <summary>
        /// User List
        /// </summary>
        public string UserNameList { get; set; }

        /// <summary>
        /// Group List
        /// </summary>
        public string GroupNameList { get; set; }

        /// <summary>
        /// Step Type
        /// </summary>
        public RouteStepType StepType { get; set; }

        /// <summary>
        /// Field Number
        /// </summary>
        public long FieldNumber { get; set; }

        /// <summary>
        /// Field Value
        /// </summary>
        public string FieldValue { get; set; }

        /// <summary>
        /// Update Field Number
        /// </summary>
        public long UpdateFieldNumber { get; set; }

        /// <summary>
        /// Update Field Value
        /// </summary>
        public string UpdateFieldValue { get; set; }

        /// <summary>
        /// Route Direction
        /// </summary>
        public RouteDirection RouteDirection { get; set; }

        /// <summary>
        /// Set Next Due Date
        /// </summary>
        public bool SetNextDueDate { get; set; }

        /// <summary>
        /// Due Hours
        /// </summary>
        public long DueHours { get; set; }

        /// <summary>
        /// Status Flag
        /// </summary>
        public RouteStepStatusFlag StatusFlag { get; set; }

        /// <summary>
        /// Route Wait
        /// </summary>
        public bool RouteWait { get; set; }

        /// <summary>
        /// Due Field
        /// </summary>
        public long DueField { get; set; }

        /// <summary>
        /// Notify Email
        /// </summary>
        public bool NotifyEmail { get; set; }

        /// <summary>
        /// Reject To Step
        /// </summary>
        public long RejectToStep { get; set; }

        /// <summary>
        /// Prompt Complete
        /// </summary>
        public string PromptComplete { get; set; }

        /// <summary>
        /// Prompt Reject
        /// </summary>
        public string PromptReject { get; set; }

        /// <summary>
        /// Prompt User
        /// </summary>
        public bool PromptUser { get; set; }

        /// <summary>
        /// Show Button Complete
        /// </summary>
        public bool ShowButtonComplete { get; set; }

        /// <summary>
        /// Show Button Reject
        /// </summary>
        public bool ShowButtonReject { get; set; }

        /// <summary>
        /// Show Button Reassign
        /// </summary>
        public bool ShowButtonReassign { get; set; }

        /// <summary>
        /// Vote Percent
        /// </summary>
        public int VotePercent { get; set; }

        /// <summary>
        /// Vote Wait For All
        /// </summary>
        public bool VoteWaitForAll { get; set; }

        /// <summary>
        /// ID Code
        /// </summary>
        public string IDCode { get; set; }

        /// <summary>
        /// Update Field Value Old
        /// </summary>
        public string UpdateFieldValueOld { get; set; }

        /// <summary>
        /// Authenticate
        /// </summary>
        public bool Authenticate { get; set; }

        /// <summary>
        /// Description
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// UserName
        /// </summary>
        public string UserName { get; set; }

        /// <summary>
        /// Queue Items Sort Order
        /// </summary>
        public int QueueItemsSortOrder { get; set; }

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
        /// Extended properties for this step. The constructor leaves the collection null.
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
        public RouteStep()
        {
            RouteID = 0;
            RouteStepID = 0;
            Name = string.Empty;
            // A StepNumber of zero means the step has not yet been placed in a route.
            // RejectToStep, set further down, also uses zero to mean no target step.
            StepNumber = 0;
            UserID = 0;
            // DueDays and DueHours both start at zero, and DueField starts at zero meaning no
            // due-date field. SetNextDueDate stays off until set.
            DueDays = 0;
            StepPercent = 0;
            NumProcessed = 0;
            NextRouteID = 0;
            // UserList, UserNameList and GroupNameList are single strings, not collections, and
            // each starts empty.
            UserList = string.Empty;
            UserNameList = string.Empty;
            GroupNameList = string.Empty;
            // New steps default to the Standard type and the ForwardOnly direction.
            StepType = RouteStepType.Standard;
            // Field numbers of zero mean no field is tested or updated. The matching values start
            // as empty strings.
            FieldNumber = 0;
            FieldValue = string.Empty;
            UpdateFieldNumber = 0;
            UpdateFieldValue = string.Empty;
            RouteDirection = RouteDirection.ForwardOnly;
            SetNextDueDate = false;
            DueHours = 0;
            StatusFlag = RouteStepStatusFlag.None;
            RouteWait = false;
            DueField = 0;
            NotifyEmail = false;
            RejectToStep = 0;
            PromptComplete = string.Empty;
            PromptReject = string.Empty;
            PromptUser = false;
            ShowButtonComplete = false;
            ShowButtonReject = false;
            ShowButtonReassign = false;
            // VotePercent starts at zero and VoteWaitForAll starts off.
            VotePercent = 0;
            VoteWaitForAll = false;
            IDCode = string.Empty;
            UpdateFieldValueOld = string.Empty;
            Authenticate = false;
            Description = string.Empty;
            UserName = string.Empty;
            QueueItemsSortOrder = 0;
        }

        #endregion // Constructors
    }
}
