using System;
using System.Collections.ObjectModel;

namespace DiagramDesigner.Resources
{
    /// <summary>
    /// How serious a problem found while importing a diagram is.
    /// </summary>
    public enum ImportErrorLevel
    {
        Warning,
        Error
    }

    /// <summary>
    /// One name in an imported diagram that does not fit the system it is imported into (a user, group, field, project
    /// ...). The stencil that raised it resolves it later by the ID the administrator picks.
    /// </summary>
    public class ImportErrorLineItem
    {
        public enum ErrorType
        {
            ARR_REQUIRED_FIELD_NOT_FOUND, CouldNotFindName, DoesNotExist_onServer, Eform, EFormName, Field, FieldFind,
            field_Proj, Group, GroupDoesNotExist, GroupNotInProject, GROUP_NOTEXISTS, GROUP_NOTINPROJECT, Lookup, Missing,
            MissingGroup, MissingGroupNotInProject, MissingObject, MissingObjectInProject, MissingUser,
            MissingUserNotInProject, Missing_from_Project, NameNotValid, NotFound, NoUser, NotInProject_onServer, Object, Project,
            ProjectFieldDoesNotExist, ProjectID, ProjectLookUps_MpField, ProjectLookUps_OtherField, project_To, RouteName,
            ServerGroup, ServerGroupDoesNotExist, ServerGroups, SERVERGROUP_NOTEXISTS, TargetField, User, UserDoesNotExist,
            UserNotInProject, USER_NOTEXISTS, USER_NOTINPROJECT
        }

        public ImportErrorLineItem(string message, ErrorType errType, Guid designerItemID, string itemName, bool canResolve)
            : this(message, errType, designerItemID, itemName, 0, null, canResolve)
        {
        }

        /// <summary>
        /// A name that belongs to another project, so the resolver searches that project.
        /// </summary>
        public ImportErrorLineItem(string message, ErrorType errType, Guid designerItemID, string itemName, long projectID, bool canResolve)
            : this(message, errType, designerItemID, itemName, projectID, null, canResolve)
        {
        }

        /// <summary>
        /// A name in another project that is paired with a name here (a target field with its source field).
        /// </summary>
        public ImportErrorLineItem(string message, ErrorType errType, Guid designerItemID, string itemName, long projectID, string pairedItemName, bool canResolve)
        {
            Message = message;
            ErrType = errType;
            DesignerItemID = designerItemID;
            ItemName = itemName;
            ProjectID = projectID;
            PairedItemName = pairedItemName;
            CanResolve = canResolve;
        }

        public string Message { get; set; }
        public ErrorType ErrType { get; set; }
        /// <summary>The designer item whose stencil raised the line.</summary>
        public Guid DesignerItemID { get; set; }
        /// <summary>The name as it stands in the imported diagram.</summary>
        public string ItemName { get; set; }
        /// <summary>The project the name is looked up in; 0 for the project being imported into.</summary>
        public long ProjectID { get; set; }
        /// <summary>The name in this project that ItemName is paired with, if any.</summary>
        public string PairedItemName { get; set; }
        /// <summary>Whether the importing user may pick a replacement (administrators only).</summary>
        public bool CanResolve { get; set; }
        /// <summary>The ID picked to replace ItemName; 0 while unresolved.</summary>
        public long ResolvedID { get; set; }
        public bool Resolved { get; set; }

        /// <summary>
        /// True when this line was raised for the given kind and name, so the stencil that asks owns it.
        /// </summary>
        public bool IsMeCheck(ErrorType errType, string itemName)
        {
            return ErrType == errType && string.Equals(ItemName, itemName, StringComparison.OrdinalIgnoreCase);
        }

        public override string ToString()
        {
            return Message;
        }
    }

    public class ImportErrorLineItemCollection : Collection<ImportErrorLineItem>
    {
    }

    /// <summary>
    /// A rule part (term or action) that carries names across an export and maps them back to IDs on import.
    /// </summary>
    public interface IARR_ExportImport
    {
        void ExportRequest();
        void ImportRequest(ImportErrorLineItemCollection lineItems, Guid di_Guid);
        void ImportResolveRequest(ImportErrorLineItem lineItem);
    }
}
