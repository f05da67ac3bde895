/*
 * Describes one file record: its box, project, dates, flags and key values, plus child collections
 * such as documents, notes, labels, comments and sub-dividers. The Description and ReadOnly
 * attributes carry readable metadata that component-model tooling can read through reflection. The
 * constructor fills nearly every property with a non-null default, so a new File can be read or
 * serialized before any data is loaded. Several members are left unset and stay null or at their
 * type's default; those are noted below.
 */
namespace Core.Models
{
   using System;
   using System.Collections.Generic;
   using System.ComponentModel;
   using Core.Models.Enums;
   using Core.Models.Interfaces;
   using Core.Models.Shared;

    public class File : IModelBase
    {
        [Description("Id of the box associated with file")]
        public long BoxId { get; set; }

        [Description("Id of the user who have changed file")]
        public long ChangedBy { get; set; }

        [Description("Sorts items in collection based on the property defined as a custom sort")]
        public string CustomSort { get; set; }

        [Description("Date changed of the file")]
        public DateTime DateChanged { get; set; }

        [Description("Started date of the file")]
        public DateTime DateStarted { get; set; }

        [Description("Destruction date of the file")]
        public DateTime Destruction { get; set; }

        [Description("Number of documents available in this file")]
        public long DocumentCount { get; set; }

        [Description("Extended properties of the file")]
        public FBCollection ExtendedProperties { get; set; }

        [Description("Defination of the fields associated with this file")]
        public FBCollection FieldDefs { get; set; }

        /// <summary>
        /// Each slot holds the raw index value of one field position in this file. The constructor
        /// sizes the array to 21 slots, indices 0 to 20.
        /// </summary>
        [Description("Array of field having index values of this file")]
        public string[] Field { get; set; }

        /// <summary>
        /// This array runs parallel to Field, with the same 21 slots, and holds the formatted text
        /// of the same positions.
        /// </summary>
        [Description("Array of field having formatted number values of this file")]
        public string[] FormattedField { get; set; }

        [Description("Id of the file")]
        public long FileID { get; set; }

        [Description("File pointer")]
        public long FilePtr { get; set; }

        [Description("File verification levels")]
        public long FileVerifyLevels { get; set; }

        [Description("Flag to determine whether the file is indexed or not")]
        public bool IsIndexed { get; set; }

        [Description("Flag to determine whether the file is partially indexed or not")]
        public bool IsPartialIndexed { get; set; }

        [Description("Value of key field")]
        public string KeyValue { get; set; }

        [Description("Value of key visual field")]
        public string KeyVisualValue { get; set; }

        [Description("Date and time of label printed for this file")]
        public DateTime LabelPrinted { get; set; }

        /// <summary>
        /// ReadOnly(true) only marks the property for component-model tooling such as property
        /// grids. Code can still assign it, and the constructor does.
        /// </summary>
        [Description("Type of object")]
        [ReadOnly(true)]
        public int ObjectType { get; set; }

        [Description("Id of the project which contains this file")]
        public long ProjectId { get; set; }

        [Description("Name of the project which contains this file")]
        public string ProjectName { get; set; }

        [Description("Project which contains this file")]
        public Project Project { get; set; }

        [Description("Routed Item information")]
        public RoutedItem RouteInfo { get; set; }

        [Description("Document of the file which is getting routed")]
        public Document RoutingDoc { get; set; }

        [Description("Remote id of the file")]
        public long RemoteId { get; set; }

        [Description("Flag to save only notes for this file")]
        public bool SaveNotesOnly { get; set; }

        [Description("Whether Adhoc Routing is enabled or not")]
        public bool EnableAdhocRouting { get; set; }

        [Description("Save style of this file")]
        public FileSaveStyle SaveStyle { get; set; }

        [Description("Status of this file")]
        public FileStatus Status { get; set; }

        [Description("Sync flag of this file")]
        public ObjectSyncFlag SyncFlag { get; set; }

        [Description("Total number of documents in this file")]
        public long TotalDocumentCount { get; set; }

        [Description("Viewer context")]
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Unlike DocumentCount, this value belongs to the collection the file was loaded in, not
        /// to the file itself.
        /// </summary>
        [Description("Total number of files in file collection")]
        [ReadOnly(true)]
        public long TotalCount { get; set; }

        [Description("Id of the user who has locked this file")]
        public long LockedBy { get; set; }

        /// <summary>
        /// This is an int, not a bool, so it can hold values other than 0 and 1. The constructor
        /// does not set it, so it starts at 0.
        /// </summary>
        public int Locked { get; set; }

        /// <summary>
        /// The constructor sets none of these audit properties, so the dates start at
        /// DateTime.MinValue rather than the fixed early date used for DateChanged and the others.
        /// </summary>
        public DateTime CreatedDate { get; set; }

        public long CreatedByID { get; set; }

        public DateTime ModifiedDate { get; set; }

        public long ModifiedByID { get; set; }

        public bool FileCreatedOverride { get; set; }

        public string UpdateFieldValueOld { get; set; }

        public int CheckDone { get; set; }

        /// <summary>
        /// This list is not created in the constructor and stays null until it is assigned. The
        /// element type is the base class, so it can hold any of the typed value subclasses.
        /// </summary>
        public System.Collections.Generic.List<FileFieldValueBase> FileFieldValues { get; set; }

        public System.Collections.Generic.List<CAR> CARs { get; set; }

        public System.Collections.Generic.List<ChecklistItem> ChecklistItems { get; set; }

        public System.Collections.Generic.List<Checkout> Checkouts { get; set; }

        public System.Collections.Generic.List<Document> Documents { get; set; }

        public System.Collections.Generic.List<ExtraData> ExtraDatas { get; set; }

        public System.Collections.Generic.List<ExternalDocument> ExternalDocuments { get; set; }

        public System.Collections.Generic.List<FileComment> FileComments { get; set; }

        public System.Collections.Generic.List<FileLabel> FileLabels { get; set; }

        public System.Collections.Generic.List<FileNote> FileNotes { get; set; }

        /// <summary>
        /// Line items are File objects themselves, so a file can nest child files of the same
        /// shape.
        /// </summary>
        public System.Collections.Generic.List<File> LineItems { get; set; }

        public System.Collections.Generic.List<Request> Requests { get; set; }

        public System.Collections.Generic.List<SubDivider> SubDividers { get; set; }

        /// <summary>
        /// Default construction gives empty strings, zero IDs, a fixed early date for the dated
        /// properties and empty lists. FieldDefs, RouteInfo, RoutingDoc and FileFieldValues are
        /// left null, and Project is set to null explicitly.
        /// </summary>
        public File()
        {
            this.BoxId = 0;
            this.ChangedBy = 0;
            this.CustomSort = string.Empty;
            // All four of these dates share the same fixed early date. Any code that checks for
            // "not yet set" has to compare against that value, not DateTime.MinValue.
            this.DateChanged = new DateTime(1990, 1, 1);
            this.DateStarted = new DateTime(1990, 1, 1);
            this.Destruction = new DateTime(1990, 1, 1);
            this.DocumentCount = 0;
            this.ExtendedProperties = new FBCollection();
            // The literal fills all 21 slots with empty strings, so reading any index from 0 to 20
            // returns "" rather than null.
            this.Field = new string[21] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" };
            this.FormattedField = new string[21] { "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "" };
            this.FileID = 0;
            this.FilePtr = 0;
            this.FileVerifyLevels = 0;
            this.FileID = 0;
            this.IsIndexed = false;
            this.IsPartialIndexed = false;
            this.KeyValue = string.Empty;
            this.KeyVisualValue = string.Empty;
            this.LabelPrinted = new DateTime(1990, 1, 1);
            this.ProjectId = 0;
            this.ProjectName = string.Empty;
            this.Project = null;
            this.RemoteId = 0;
            this.SaveNotesOnly = false;
            this.SaveStyle = FileSaveStyle.Unknown;
            this.Status = FileStatus.Active;
            this.SyncFlag = ObjectSyncFlag.NoChange;
            this.ViewerContext = ViewerContextType.None;
            // Every new File gets ObjectType 5, unlike the sibling models, whose constructors
            // leave it at 0.
            this.ObjectType = 5;
            // Adhoc routing is on by default, so callers must turn it off explicitly.
            this.EnableAdhocRouting = true;

            // Each child collection starts empty rather than null, so callers can Add or enumerate
            // them without a null check.
            this.CARs = new List<CAR>();
            this.ChecklistItems = new List<ChecklistItem>();
            this.Checkouts = new List<Checkout>();
            this.Documents = new List<Document>();
            this.ExtraDatas = new List<ExtraData>();
            this.ExternalDocuments = new List<ExternalDocument>();
            this.FileComments = new List<FileComment>();
            this.FileLabels = new List<FileLabel>();
            this.FileNotes = new List<FileNote>();
            this.LineItems = new List<File>();
            this.Requests = new List<Request>();
            this.SubDividers = new List<SubDivider>();
        }
    }
}
