using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Core.Models {

    /// <summary>
    /// Structure of a assignment
    /// </summary>
    public class Assignment : Interfaces.IModelBase{

        /// <summary>
        /// Defines id of the task
        /// </summary>
        [Description("Id of the task")]
        public long TaskId { get; set; }
        /// <summary>
        /// Defines list of assignment fields
        /// </summary>
        [Description("List of index fields")]
        public List<AssignmentField> Fields { get; set; }
        /// <summary>
        /// Defines list of assignment action events
        /// </summary>
        [Description("List of assignment tasks")]
        public List<AssignmentAction> Tasks { get; set; }
        /// <summary>
        /// Defines the name of the project
        /// </summary>
        [Description("Name of the project")]
        public string ProjectName { get; set; }
        /// <summary>
        /// Defines the URL
        /// </summary>
        [Description("Site url")]
        public string Url { get; set; }
        /// <summary>
        /// Defines the id of the file
        /// </summary>
        [Description("Id of the file")]
        public long FileId { get; set; }
        /// <summary>
        /// Defines the id of the project
        /// </summary>
        [Description("Id of the project")]
        public long ProjectId { get; set; }

        #region Constructor
        /// <summary>
        /// Default Constructor
        /// </summary>
        public Assignment() {
            // Every list and string starts out empty instead of null, so serializers and callers
            // can enumerate them without a guard.
            TaskId = 0;
            Fields = new List<AssignmentField>();
            Tasks = new List<AssignmentAction>();
            ProjectName = string.Empty;
            Url = string.Empty;
            FileId = 0;
            ProjectId = 0;
        }
        #endregion

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }
    }

    /// <summary>
    ///  Structure of a assignment action
    /// </summary>
    public class AssignmentAction : Interfaces.IModelBase {

        /// <summary>
        /// Defines url for the icon of assignment action
        /// </summary>
        [Description("Icon of the action")]
        public string Icon { get; set; }
        /// <summary>
        /// Defines the caption for the assignment action
        /// </summary>
        [Description("Caption for the assignment action")]
        public string Caption { get; set; }
        /// <summary>
        /// Defines the type of the action (Assigned Action Event)
        /// </summary>
        [Description("Type of the action")]
        public Enums.AssignmentActionType Action { get; set; }
        /// <summary>
        /// Defines whether an action is browseable
        /// </summary>
        [Description("Flag which denotes that action is browseable or not")]
        public bool Browseable { get; set; }
        /// <summary>
        /// Defines the step associated to the action
        /// </summary>
        [Description("Id of the Route Step")]
        public long RouteStepId { get; set; }
        /// <summary>
        /// Defines whether autorization is to be verified for action event
        /// </summary>
        [Description("Flag which defines authentication")]
        public bool Authenticate { get; set; }
        /// <summary>
        /// Defines the notes for the assignment action
        /// </summary>
        [Description("Notes for assignment action")]
        public bool Notes { get; set; }
        /// <summary>
        /// Defines the prompt for the action
        /// </summary>
        [Description("Prompt for action")]
        public string Prompt { get; set; }
        /// <summary>
        /// Defines the checkListRouteStepTask id
        /// </summary>
        [Description("Id of checklistroutesteptask")]
        public long ChecklistRouteStepTaskId { get; set; }
        /// <summary>
        /// Defines link of action definition
        /// </summary>
        [Description("Link of the action")]
        public string ActionLink { get; set; }

        #region Constructor
        /// <summary>
        /// Default Constructor
        /// </summary>
        public AssignmentAction() {
            Icon = string.Empty;
            Caption = string.Empty;
            // Unknown is the default until a real action type is assigned.
            Action = Enums.AssignmentActionType.Unknown;
            Browseable = false;
            RouteStepId = 0;
            Authenticate = false;
            // Notes is a flag, not text, despite the documentation above it.
            Notes = false;
            Prompt = string.Empty;
            ChecklistRouteStepTaskId = 0;
        }
        #endregion

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }
    }

    /// <summary>
    /// Structure of a assignment field
    /// </summary>
    public class AssignmentField : Interfaces.IModelBase {

        /// <summary>
        /// Defines the id of the field
        /// </summary>
        public long Number { get; set; }
        /// <summary>
        /// Caption for the field
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// Defines the value of the field
        /// </summary>
        public string Value { get; set; }
        /// <summary>
        /// Defines whether value should be displayed in the home page
        /// </summary>
        public bool ShowOnHomePage { get; set; }
        /// <summary>
        /// Defines whether field value should be displayed in the search
        /// </summary>
        public bool ShowOnSearch { get; set; }

        #region Constructor
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="number">Id of the field</param>
        /// <param name="name">Caption for the field</param>
        /// <param name="value">Value of the field</param>
        /// <param name="showOnHomePage">Flag denoting whether value should be displayed in the home page</param>
        /// <param name="showOnSearch">Flag denoting whether field value should be dispplayed in the search</param>
        public AssignmentField(int number,string name, string value, bool showOnHomePage = false, bool showOnSearch = false) {
            // The int number is widened to the long Number property.
            Number = number;
            Name = name;
            Value = value;
            ShowOnHomePage = showOnHomePage;
            ShowOnSearch = showOnSearch;
        }
        #endregion

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }
    }
}
