using System;
using System.ComponentModel;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Routeditem to map to RoutedItemID
    /// </summary>
    public class RoutedItem : IModelBase
    {
        /// <summary>
        /// Flag as to whether or not to use password authentication when step is processed
        /// </summary>
        [Description("Flag as to whether or not to use password authentication when step is processed")]
        public bool Authenticate { get; set; }

        /// <summary>
        /// BatchDate for the routed item
        /// </summary>
        [Description("BatchDate for the routed item")]
        public DateTime BatchDate { get; set; }

        /// <summary>
        /// Id of the user who routed this item
        /// </summary>
        [Description("Id of the user who routed this item")]
        public long ByUserId { get; set; }

        /// <summary>
        /// Name of the user who routed this item
        /// </summary>
        [Description("Name of the user who routed this item")]
        public string ByUserName { get; set; }

        /// <summary>
        /// Id of the calling route
        /// </summary>
        [Description("Id of the calling route")]
        public long CallingRoutedItemId { get; set; }

        /// <summary>
        /// Comment about this routed item
        /// </summary>
        [Description("Comment about this routed item")]
        public string Comment { get; set; }

        /// <summary>
        /// Date/time this item was completed
        /// </summary>
        [Description("Date/time this item was completed")]
        public DateTime Completed { get; set; }

        /// <summary>
        /// Sorts items in collection based on the property defined as a custom sort
        /// </summary>
        [Description("Sorts items in collection based on the property defined as a custom sort")]
        public string CustomSort { get; set; }

        /// <summary>
        /// The direction this route is going
        /// </summary>
        [Description("The direction this route is going")]
        public RoutedItemDirection Direction { get; set; }

        /// <summary>
        /// Divider for the routed item
        /// </summary>
        [Description("Divider for the routed item")]
        public string Divider { get; set; }

        /// <summary>
        /// The date/time this item is due to be completed
        /// </summary>
        [Description("The date/time this item is due to be completed")]
        public DateTime DueDate { get; set; }

        /// <summary>
        /// Extended properties collection for this route
        /// </summary>
        [Description("Extended properties collection for this route")]
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// Extesion for this routed item
        /// </summary>
        [Description("Extesion for this routed item")]
        public string Extension { get; set; }

        /// <summary>
        /// Find all files that match these field values.For range searches (numeric and date) this holds the FROM value.
        /// </summary>
        [Description("Find all files that match these field values.For range searches (numeric and date) this holds the FROM value.")]
        public string[] Field { get; set; }

        /// <summary>
        /// Whether or not this was the final step in the workflow
        /// </summary>
        [Description("Whether or not this was the final step in the workflow")]
        public bool FinalStep { get; set; }

        /// <summary>
        /// Idcode of this routed item
        /// </summary>
        [Description("Idcode of this routed item")]
        public string IdCode { get; set; }

        /// <summary>
        /// Find items in local tree starting with routeditemid
        /// </summary>
        [Description("Find items in local tree starting with routeditemid")]
        public bool LocalTreeOnly { get; set; }

        /// <summary>
        /// Type of object
        /// </summary>
        [Description("Type of object")]
        [ReadOnly(true)]
        public int ObjectType { get; set; }

        /// <summary>
        /// Whether or not to look for overdue or active items
        /// </summary>
        [Description("Whether or not to look for overdue or active items")]
        public TriState Overdue { get; set; }

        /// <summary>
        /// Id of the user who originated this workflow
        /// </summary>
        [Description("Id of the user who originated this workflow")]
        public long OriginatorId { get; set; }

        /// <summary>
        /// Id of the parent routed item
        /// </summary>
        [Description("Id of the parent routed item")]
        public long ParentRoutedItemId { get; set; }

        /// <summary>
        /// Date/time this item was processed by the server monitor
        /// </summary>
        [Description("Date/time this item was processed by the server monitor")]
        public DateTime ProcessDate { get; set; }

        /// <summary>
        /// Whether or not this item was processed by the server monitor
        /// </summary>
        [Description("Whether or not this item was processed by the server monitor")]
        public long ProcessFlag { get; set; }

        /// <summary>
        /// Id of the process
        /// </summary>
        [Description("Id of the process")]
        public long ProjectId { get; set; }

        /// <summary>
        /// Prompt to show the user when attempting to complete the step
        /// </summary>
        [Description("Prompt to show the user when attempting to complete the step")]
        public string PromptComplete { get; set; }

        /// <summary>
        /// Prompt to show the user when attempting to reject the step
        /// </summary>
        [Description("Prompt to show the user when attempting to reject the step")]
        public string PromptReject { get; set; }

        /// <summary>
        /// Flag as to whether or not to prompt for notes when completing a step
        /// </summary>
        [Description("Flag as to whether or not to prompt for notes when completing a step")]
        public bool PromptUser { get; set; }

        /// <summary>
        /// Find routeditems waiting in a queue step
        /// </summary>
        [Description("Find routeditems waiting in a queue step")]
        public bool QueuedItems { get; set; }

        /// <summary>
        /// Id of the box that this routeditem is related to
        /// </summary>
        [Description("Id of the box that this routeditem is related to")]
        public long RelBoxId { get; set; }

        /// <summary>
        /// Id of the file that this routeditem is related to
        /// </summary>
        [Description("Id of the file that this routeditem is related to")]
        public long RelFileId { get; set; }

        /// <summary>
        /// Id of the routed item
        /// </summary>
        [Description("Id of the routed item")]
        public long RoutedItemID { get; set; }

        /// <summary>
        /// Id of the object being routed
        /// </summary>
        [Description("Id of the object being routed")]
        public long RoutedObjectId { get; set; }

        /// <summary>
        /// Type of object being routed
        /// </summary>
        [Description("Type of object being routed")]
        public Core.Models.Enums.ObjectType RoutedObjectType { get; set; }

        /// <summary>
        /// The id of the route in which this item is being routed
        /// </summary>
        [Description("The id of the route in which this item is being routed")]
        public long RouteId { get; set; }

        /// <summary>
        /// The name of the route in which this item is being routed
        /// </summary>
        [Description("The name of the route in which this item is being routed")]
        public string RouteName { get; set; }

        /// <summary>
        /// The id of the routepath of this document on this route
        /// </summary>
        [Description("The id of the routepath of this document on this route")]
        public long RoutePathId { get; set; }

        /// <summary>
        /// Description of the rote step this item is on
        /// </summary>
        [Description("Description of the rote step this item is on")]
        public string RouteStepDescription { get; set; }

        /// <summary>
        /// Id of the route step this item is on
        /// </summary>
        [Description("Id of the route step this item is on")]
        public long RouteStepId { get; set; }

        /// <summary>
        /// Name of the route step this item is on
        /// </summary>
        [Description("Name of the route step this item is on")]
        public string RouteStepName { get; set; }

        /// <summary>
        /// Whether or not to wait for this step to complete before moving on
        /// </summary>
        [Description("Whether or not to wait for this step to complete before moving on")]
        public RouteWaitState RouteWait { get; set; }

        /// <summary>
        /// Separator for the routed item
        /// </summary>
        [Description("Separator for the routed item")]
        public string Separator { get; set; }

        /// <summary>
        /// Flag as to whether or not to show the complete button
        /// </summary>
        [Description("Flag as to whether or not to show the complete button")]
        public bool ShowButtonComplete { get; set; }

        /// <summary>
        /// Flag as to whether or not to show the reassign button
        /// </summary>
        [Description("Flag as to whether or not to show the reassign button")]
        public bool ShowButtonReassign { get; set; }

        /// <summary>
        /// Flag as to whether or not to assign to logged in user
        /// </summary>
        [Description("Flag as to whether or not to assign to logged in user")]
        public bool ShowButtonAssignToMe { get; set; }

        /// <summary>
        /// Flag as to whether or not to return to all users
        /// </summary>
        [Description("Flag as to whether or not to return to all users")]
        public bool ShowButtonReturnToAll { get; set; }

        /// <summary>
        /// Flag as to whether or not to show the reject button
        /// </summary>
        [Description("Flag as to whether or not to show the reject button")]
        public bool ShowButtonReject { get; set; }

        /// <summary>
        /// The id of the routeditem that was called by this routeditem
        /// </summary>
        [Description("The id of the routeditem that was called by this routeditem")]
        public long SiblingRoutedItemId { get; set; }

        /// <summary>
        /// The date/time this item was started
        /// </summary>
        [Description("The date/time this item was started")]
        public DateTime StartDate { get; set; }

        /// <summary>
        /// The status of the routed item
        /// </summary>
        [Description("The status of the routed item")]
        public RoutedItemStatus Status { get; set; }

        /// <summary>
        /// Sync flag for routed item
        /// </summary>
        [Description("Sync flag for routed item")]
        public RouteStepStatusFlag StatusFlag { get; set; }

        /// <summary>
        /// The step name at which this item is
        /// </summary>
        [Description("The step name at which this item is")]
        public string StepName { get; set; }

        /// <summary>
        /// The step number at which this item is
        /// </summary>
        [Description("The step number at which this item is")]
        public long StepNumber { get; set; }

        /// <summary>
        /// Sync flag for this routed item
        /// </summary>
        [Description("Sync flag for this routed item")]
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// Visual workflow thumbnail view of this routed item
        /// </summary>
        [Description("Visual workflow thumbnail view of this routed item")]
        public bool VisualWorkflowThumbnailView { get; set; }

        /// <summary>
        /// Id of the user to whom this item is routed
        /// </summary>
        [Description("Id of the user to whom this item is routed")]
        public long UserId { get; set; }

        /// <summary>
        /// Name of the user to whom this item is routed
        /// </summary>
        [Description("Name of the user to whom this item is routed")]
        public string UserName { get; set; }

        /// <summary>
        /// Context of the viewer
        /// </summary>
        [Description("Context of the viewer")]
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Total count for this routed item
        /// </summary>
        [Description("Total count for this routed item")]
        [ReadOnly(true)]
        public long TotalCount { get; set; }
        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public RoutedItem()
        {
            // This is the only model here whose constructor also creates ExtendedProperties and
            // the Field array, so a new routed item never has them null.
            Authenticate = false;
            // Every DateTime on the routed item starts at 1 January 1990, which stands for "not
            // set". For example, Completed still equal to that date means the item has not been
            // completed.
            BatchDate = new DateTime(1990, 1, 1);
            ByUserId = 0;
            ByUserName = string.Empty;
            CallingRoutedItemId = 0;
            Comment = string.Empty;
            Completed = new DateTime(1990, 1, 1);
            CustomSort = string.Empty;
            Direction = RoutedItemDirection.Unknown;
            Divider = string.Empty;
            DueDate = new DateTime(1990, 1, 1);
            Extension = string.Empty;
            // ExtendedProperties is created here, so callers can add to it at once without
            // creating it first.
            ExtendedProperties = new FBCollection();
            // Field starts as an empty array rather than null, so search code can loop over it or
            // read its Length without a null check. An empty array supplies no field values to
            // match.
            Field = new string[0];
            FinalStep = false;
            OriginatorId = 0;
            // ObjectType is fixed at 38 for every routed item and is marked read-only in the
            // designer. It must stay in step with whatever code maps object type numbers to
            // models.
            ObjectType = (int)Enums.ObjectType.RoutedItem;
            // Zero in the parent, calling and sibling routed item IDs means there is no linked
            // routed item.
            ParentRoutedItemId = 0;
            ProcessDate = new DateTime(1990, 1, 1);
            // ProcessFlag starts at zero, meaning the server monitor has not handled this item
            // yet. ProcessDate keeps the 1990 sentinel until that happens.
            ProcessFlag = 0;
            ProjectId = 0;
            PromptComplete = string.Empty;
            PromptReject = string.Empty;
            PromptUser = false;
            RelBoxId = 0;
            RelFileId = 0;
            RoutedObjectId = 0;
            // The routed object type starts as Unknown and RoutedObjectId as zero, so no object is
            // attached until both are set.
            RoutedObjectType = Core.Models.Enums.ObjectType.Unknown;
            RouteId = 0;
            RouteName = string.Empty;
            RoutePathId = 0;
            RouteStepId = 0;
            // RouteWait starts as DontWait, so a new item does not hold the workflow at this step.
            RouteWait = RouteWaitState.DontWait;
            // All action buttons start hidden. The step configuration must turn on each button the
            // user is meant to see.
            ShowButtonComplete = false;
            ShowButtonReassign = false;
            ShowButtonAssignToMe = false;
            ShowButtonReturnToAll = false;
            ShowButtonReject = false;
            SiblingRoutedItemId = 0;
            StartDate = new DateTime(1990, 1, 1);
            Status = RoutedItemStatus.Unknown;
            // StatusFlag starts as None and SyncFlag as NoChange, so a newly built item is not
            // flagged as changed for synchronisation.
            StatusFlag = RouteStepStatusFlag.None;
            StepNumber = 0;
            StepName = string.Empty;
            UserId = 0;
            UserName = string.Empty;
            Separator = string.Empty;
            SyncFlag = ObjectSyncFlag.NoChange;
            // Viewer context starts as None, meaning no viewer context is attached to the item.
            ViewerContext = ViewerContextType.None;
        }

        #endregion // Constructors
    }
}
