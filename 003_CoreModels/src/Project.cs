using System;
using System.Collections.Generic;
using System.ComponentModel;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	/// <summary>
	/// Settings model for one project, with its child collections; the constructor gives every
	/// member a non-null default so callers can read or add to them without null checks.
	/// </summary>
	public class Project : IModelBase
	{
		public Project()
		{
			// Kept as an int rather than a bool, so values other than 0 and 1 may be stored here;
			// zero is the default.
			AllowManualDeclaration = 0;
			AllowUnsign = false;
			BatchEmails = string.Empty;
			CustomSort = string.Empty;
			DividerLabel = string.Empty;
			DocuSignEnabled = false;
			EnableBoxes = false;
			EnableCAR = false;
			EnableDividerMemory = false;
			EnableDividerSecurity = false;
			EnableFBDrive = false;
			EnableFieldSecurity = false;
			EnableFileTracking = false;
			EnableFullText = false;
			EnableInteractiveRevisions = false;
			EnableManualDividerEntry = false;
			EnableManualSeparatorEntry = false;
			EnableMultiKeySearch = false;
			EnableRevisions = false;
			EnableSeparatorMemory = false;
			// Separators start enabled and required, while most other feature flags start off; a
			// new project therefore expects separator indexing unless turned off.
			EnableSeparators = true;
			EnableSeparatorSecurity = false;
			EnableTaskManager = false;
			EnableWFQueueSelection = false;
			FBDriveShowAllSeparatorsAndDividers = false;
			FileRoomEmails = string.Empty;
			// Created empty so extended properties can be added straight away without a null
			// check.
			ExtendedProperties = new FBCollection();
			ProjectID = 0;
			Hidden = false;
			Imaging = false;
			KeyField = 0;
			KeyVisualField = 0;
			// A fixed date in 1990 stands for "never saved"; code that compares LastUpdated should
			// treat it as unset rather than as a real save time.
			LastUpdated = new DateTime(1990, 1, 1);
			LastUpdatedBy = 0;
			LockingRights = LockingRights.NoLock;
			Name = string.Empty;
			NewDocRoute = 0;
			NewDocRouteAction = DocumentRouteAction.Every_Document;
			NumRevisions = 0;
			RememberBox = false;
			RemoteId = 0;
			RenditionAction = RenditionAction.AllPages;
			RenditionMaximumDimension = 0;
			RenditionPerformed = RenditionPerformed.NoRenditions;
			ReportViewer = false;
			RequireBox = false;
			SaveStyle = FileSaveStyle.MergeFirst;
			SearchPortalSecurityMode = PortalSecurityMode.NoSecurity;
			SeparatorLabel = string.Empty;
			ServerId = 0;
			ServerOCRSkipExtensions = string.Empty;
			ServerOCRType = ServerOCRType.NoServerOCR;
			ShowChangeDate = false;
			SortDividers = SortOrder.Ascending;
			SortSeparators = SortOrder.Ascending;
			// Status starts at 1, not 0, so a new project does not carry the zero value.
			Status = 1;
			SyncFlag = ObjectSyncFlag.NoChange;
			ProjectType = string.Empty;
			Types = new List<string>();
			WfShowAssignedBy = false;
			WfShowBatchDate = false;
			WfShowDivider = false;
			WfShowDueDate = false;
			WfShowStartDate = false;
			ViewerContext = ViewerContextType.None;
			// Every new Project reports object type 2; other models here leave ObjectType at its
			// default of 0.
			ObjectType = (int)Enums.ObjectType.Project;
			SubDividerLabel = string.Empty;
			// Ad-hoc routing, add content and single file viewing start enabled, unlike the other
			// Enable flags, which start off.
			EnableAdhocRouting = true;
			ShareDocumentsExternally = false;
			EnableAddContent = true;
			EnableSingleFileViewing = true;
			// Both divider and separator entry are required by default.
			DividerRequired = true;
			SeparatorRequired = true;
			ProjectSearchFormat = ProjectSearchFormat.DefaultSearch;
			DocumentExportFormat = string.Empty;

			// All child lists start empty rather than null, so loops and Add calls over them work
			// on a fresh project.
			Archives = new List<Archive>();
			Audits = new List<Audit>();
			Batches = new List<Batch>();
			Boxes = new List<Box>();
			Checklists = new List<ChecklistDef>();
			Dividers = new List<Divider>();
			DocLocations = new List<DocLocation>();
			Eforms = new List<Eform>();
			EformProcesses = new List<EformProcess>();
			Fields = new List<Field>();
			Files = new List<File>();
			Groups = new List<Group>();
			Integrations = new List<Models.Integration>();
			Labels = new List<Label>();
			Overlays = new List<Overlay>();
			Separators = new List<Separator>();
			Plugins = new List<Plugin>();
			Reasons = new List<Reason>();
			RoutedItems = new List<RoutedItem>();
			Routes = new List<Route>();
			Templates = new List<Template>();
			Policies = new List<Policy>();
			FileRelations = new List<FileRelation>();
			VisualReports = new List<VisualReport>();
			FormCategories = new List<FormCategory>();
		}

		/// <summary>
		/// Flag that denotes admin only rights
		/// </summary>
		[Description("Flag that denotes admin only rights")]
		public bool AdminOnly { get; set; }

		/// <summary>
		/// Allow manual declaration for records
		/// </summary>
		[Description("Allow manual declaration for records")]
		public int AllowManualDeclaration { get; set; }

		/// <summary>
		/// Whether or not to allow users to un-sign a documens once it is signed
		/// </summary>
		[Description("Whether or not to allow users to un-sign a documens once it is signed")]
		public bool AllowUnsign { get; set; }

		/// <summary>
		/// Email address for sending batch upload notifications
		/// </summary>
		[Description("Email address for sending batch upload notifications")]
		public string BatchEmails { get; set; }

		/// <summary>
		/// Specifies the text to use for divider labels
		/// </summary>
		[Description("Specifies the text to use for divider labels")]
		public string DividerLabel { get; set; }

		/// <summary>
		/// Whether or not the docusign integration is enabled for this project
		/// </summary>
		[Description("Whether or not the docusign integration is enabled for this project")]
		public bool DocuSignEnabled { get; set; }

		/// <summary>
		/// Whether or not to enable box tracking functions in interface
		/// </summary>
		[Description("Whether or not to enable box tracking functions in interface")]
		public bool EnableBoxes { get; set; }

		/// <summary>
		/// CAR functionis enable or not
		/// </summary>
		[Description("CAR functionis enable or not")]
		public bool EnableCAR { get; set; }

		/// <summary>
		/// Whether or not to remember dividers added to this project
		/// </summary>
		[Description("Whether or not to remember dividers added to this project")]
		public bool EnableDividerMemory { get; set; }

		/// <summary>
		/// Divider security is enabled or not for this project
		/// </summary>
		[Description("Divider security is enabled or not for this project")]
		public bool EnableDividerSecurity { get; set; }

		/// <summary>
		/// FBDrive component (WebDAV) is enabled or not for this project
		/// </summary>
		[Description("FBDrive component (WebDAV) is enabled or not for this project")]
		public bool EnableFBDrive { get; set; }

		/// <summary>
		/// Field security is enabled or not for this project
		/// </summary>
		[Description("Field security is enabled or not for this project")]
		public bool EnableFieldSecurity { get; set; }

		/// <summary>
		/// File tracking is enabled or not for this project
		/// </summary>
		[Description("File tracking is enabled or not for this project")]
		public bool EnableFileTracking { get; set; }

		/// <summary>
		/// Full text is enabled or not for this project
		/// </summary>
		[Description("Full text is enabled or not for this project")]
		public bool EnableFullText { get; set; }

		/// <summary>
		/// Whether or not to allow users who have document edit rights to edit document information on revisions
		/// </summary>
		[Description("Whether or not to allow users who have document edit rights to edit document information on revisions")]
		public bool EnableInteractiveRevisions { get; set; }

		/// <summary>
		/// Whether or not to allow manual entry of dividers in this project
		/// </summary>
		[Description("Whether or not to allow manual entry of dividers in this project")]
		public bool EnableManualDividerEntry { get; set; }

		/// <summary>
		/// Whether or not to allow manual entry of separators in this project
		/// </summary>
		[Description("Whether or not to allow manual entry of separators in this project")]
		public bool EnableManualSeparatorEntry { get; set; }

		/// <summary>
		/// Whether or not to enable multi-key text searching for this project
		/// </summary>
		[Description("Whether or not to enable multi-key text searching for this project")]
		public bool EnableMultiKeySearch { get; set; }

		/// <summary>
		/// Whether or not to enable document revisioning for this project
		/// </summary>
		[Description("Whether or not to enable document revisioning for this project")]
		public bool EnableRevisions { get; set; }

		/// <summary>
		/// Whether or not to remember separators added to this project
		/// </summary>
		[Description("Whether or not to remember separators added to this project")]
		public bool EnableSeparatorMemory { get; set; }

		/// <summary>
		/// Whether or not to enable multi-level indexing
		/// </summary>
		[Description("Whether or not to enable multi-level indexing")]
		public bool EnableSeparators { get; set; }

		/// <summary>
		/// Whether or not to enable separator security for this project
		/// </summary>
		[Description("Whether or not to enable separator security for this project")]
		public bool EnableSeparatorSecurity { get; set; }

		/// <summary>
		/// Whether or not to enable task manager functions for this project
		/// </summary>
		[Description("Whether or not to enable task manager functions for this project")]
		public bool EnableTaskManager { get; set; }

		/// <summary>
		/// Whether or not to allow users to select the workflow queue to work on
		/// </summary>
		[Description("Whether or not to allow users to select the workflow queue to work on")]
		public bool EnableWFQueueSelection { get; set; }

		/// <summary>
		/// Indicator for FBDrive to show all Separtors and Dividers for this Project
		/// </summary>
		[Description("Indicator for FBDrive to show all Separtors and Dividers for this Project")]
		public bool FBDriveShowAllSeparatorsAndDividers { get; set; }

		/// <summary>
		/// Email address for sending file room checkout request emails
		/// </summary>
		[Description("Email address for sending file room checkout request emails")]
		public string FileRoomEmails { get; set; }

		/// <summary>
		/// Fb collection which has all the extended properteis in it
		/// </summary>
		[Description("Fb collection which has all the extended properteis in it")]
		public FBCollection ExtendedProperties { get; set; }

		/// <summary>
		/// Id of the group whose user has rights of this project
		/// </summary>
		[Description("Id of the group whose user has rights of this project")]
		public long GroupId { get; set; }

		/// <summary>
		/// Whether or not this project is to be hidden in the standard Web interface
		/// </summary>
		[Description("Whether or not this project is to be hidden in the standard Web interface")]
		public bool Hidden { get; set; }

		/// <summary>
		/// Whether or not this project is to be set to an imaging project
		/// </summary>
		[Description("Whether or not this project is to be set to an imaging project")]
		public bool Imaging { get; set; }

		/// <summary>
		/// Key field for this project
		/// </summary>
		[Description("Key field for this project")]
		public int KeyField { get; set; }

		/// <summary>
		/// Key visual field for this project
		/// </summary>
		[Description("Key visual field for this project")]
		public int KeyVisualField { get; set; }

		/// <summary>
		/// Date this project was last saved
		/// </summary>
		[Description("Date this project was last saved")]
		public DateTime LastUpdated { get; set; }

		/// <summary>
		/// By whom this project was last saved
		/// </summary>
		[Description("By whom this project was last saved")]
		public long LastUpdatedBy { get; set; }

		/// <summary>
		/// Locking rights selected for this project
		/// </summary>
		[Description("Locking rights selected for this project")]
		public LockingRights LockingRights { get; set; }

		/// <summary>
		/// Name of the project
		/// </summary>
		[Description("Name of the project")]
		public string Name { get; set; }

		/// <summary>
		/// Route down which to send newly uploaded documents
		/// </summary>
		[Description("Route down which to send newly uploaded documents")]
		public long NewDocRoute { get; set; }

		/// <summary>
		/// Which newly uploaded documents to route
		/// </summary>
		[Description("Which newly uploaded documents to route")]
		public DocumentRouteAction NewDocRouteAction { get; set; }

		/// <summary>
		/// The number of revisions to show for any given document
		/// </summary>
		[Description("The number of revisions to show for any given document")]
		public int NumRevisions { get; set; }

		/// <summary>
		/// Id of the project
		/// </summary>
		[Description("Id of the project")]
		public long ProjectID { get; set; }

		/// <summary>
		/// Whether or not to remember the box number for a file that is checked in from a box
		/// </summary>
		[Description("Whether or not to remember the box number for a file that is checked in from a box")]
		public bool RememberBox { get; set; }

		/// <summary>
		/// Remote id of the project
		/// </summary>
		[Description("Remote id of the project")]
		public long RemoteId { get; set; }

		/// <summary>
		/// The type of rendition action that will be performed
		/// </summary>
		[Description("The type of rendition action that will be performed")]
		public RenditionAction RenditionAction { get; set; }

		/// <summary>
		/// Whether or not to require box number when performing checkouts
		/// </summary>
		[Description("Whether or not to require box number when performing checkouts")]
		public int RenditionMaximumDimension { get; set; }

		/// <summary>
		/// When the renditions will be performed
		/// </summary>
		[Description("When the renditions will be performed")]
		public RenditionPerformed RenditionPerformed { get; set; }

		/// <summary>
		/// Whether or not this project is to be set use the report viewer
		/// </summary>
		[Description("Whether or not this project is to be set use the report viewer")]
		public bool ReportViewer { get; set; }

		/// <summary>
		/// Whether or not to require box number when performing checkouts
		/// </summary>
		[Description("Whether or not to require box number when performing checkouts")]
		public bool RequireBox { get; set; }

		/// <summary>
		/// How the file will be saved
		/// </summary>
		[Description("How the file will be saved")]
		public FileSaveStyle SaveStyle { get; set; }

		/// <summary>
		/// Specifies the search portal security mode
		/// </summary>
		[Description("Specifies the search portal security mode")]
		public PortalSecurityMode SearchPortalSecurityMode { get; set; }

		/// <summary>
		/// Specifies the text to use for separator labels
		/// </summary>
		[Description("Specifies the text to use for separator labels")]
		public string SeparatorLabel { get; set; }

		/// <summary>
		/// Specifies the text to use for subdivider labels
		/// </summary>
		[Description("Specifies the text to use for subdivider labels")]
		public string SubDividerLabel { get; set; }

		/// <summary>
		/// Id of the server this project resides on
		/// </summary>
		[Description("Id of the server this project resides on")]
		public long ServerId { get; set; }

		/// <summary>
		/// The extensions to skip during server OCR for this project
		/// </summary>
		[Description("The extensions to skip during server OCR for this project")]
		public string ServerOCRSkipExtensions { get; set; }

		/// <summary>
		/// The type of server OCR desired at the project level
		/// </summary>
		[Description("The type of server OCR desired at the project level")]
		public ServerOCRType ServerOCRType { get; set; }

		/// <summary>
		/// Whether or not to show the change date field in search results
		/// </summary>
		[Description("Whether or not to show the change date field in search results")]
		public bool ShowChangeDate { get; set; }

		/// <summary>
		/// Specifies which direction to sort the dividers
		/// </summary>
		[Description("Specifies which direction to sort the dividers")]
		public SortOrder SortDividers { get; set; }

		/// <summary>
		/// Specifies which direction to sort the separators
		/// </summary>
		[Description("Specifies which direction to sort the separators")]
		public SortOrder SortSeparators { get; set; }

		/// <summary>
		/// Status of the project
		/// </summary>
		[Description("Status of the project")]
		public int Status { get; set; }

		/// <summary>
		/// Type of project
		/// </summary>
		[Description("Type of project")]
		public string ProjectType { get; set; }

		/// <summary>
		/// List of project types
		/// </summary>
		[Description("List of project types")]
		[ReadOnly(true)]
		public List<string> Types { get; set; }

		/// <summary>
		/// User id to fileter the project collection
		/// </summary>
		[Description("User id to fileter the project collection")]
		public long UserId { get; set; }

		/// <summary>
		/// Falg to show projects which are not marked as hidden
		/// </summary>
		[Description("Falg to show projects which are not marked as hidden")]
		public bool VisibleOnly { get; set; }

		/// <summary>
		/// Whether to show the assigned by on the workflow status screens (home)
		/// </summary>
		[Description("Whether to show the assigned by on the workflow status screens (home)")]
		public bool WfShowAssignedBy { get; set; }

		/// <summary>
		/// Whether to show batch date on the workflow status screens (home)
		/// </summary>
		[Description("Whether to show batch date on the workflow status screens (home)")]
		public bool WfShowBatchDate { get; set; }

		/// <summary>
		/// Whether to show the Divider on the workflow status screens (home)
		/// </summary>
		[Description("Whether to show the Divider on the workflow status screens (home)")]
		public bool WfShowDivider { get; set; }

		/// <summary>
		/// Whether to show due date on the workflow status screens (home)
		/// </summary>
		[Description("Whether to show due date on the workflow status screens (home)")]
		public bool WfShowDueDate { get; set; }

		/// <summary>
		/// Whether to show start date on the workflow status screens (home)
		/// </summary>
		[Description("Whether to show start date on the workflow status screens (home)")]
		public bool WfShowStartDate { get; set; }

		/// <summary>
		/// Flag that indicates whether the Ad-hoc routing is enabled or not
		/// </summary>
		[Description("Flag that indicates whether the Ad-hoc routing is enabled or not")]
		public bool EnableAdhocRouting { get; set; }

		/// <summary>
		/// Flag that indicates whether the Documents can be shared externally is enabled or not
		/// </summary>
		[Description("Flag that indicates whether the Documents can be shared externally is enabled or not")]
		public bool ShareDocumentsExternally { set; get; }

		/// <summary>
		/// Enable Add Content for this project
		/// </summary>
		[Description("Enable Add Content for this project")]
		public bool EnableAddContent { get; set; }

		/// <summary>
		/// Enable Single File Viewing for this project
		/// </summary>
		[Description("Enable Single File Viewing for this project")]
		public bool EnableSingleFileViewing { get; set; }

		/// <summary>
		/// Require Divider for this project
		/// </summary>
		[Description("Require Divider for this project")]
		public bool DividerRequired { get; set; }

		/// <summary>
		/// Require Separator for this project
		/// </summary>
		[Description("Require Separator for this project")]
		public bool SeparatorRequired { get; set; }

		/// <summary>
		/// Default Search Format for this project
		/// </summary>
		[Description("Default Search Format for this project")]
		public ProjectSearchFormat ProjectSearchFormat { get; set; }

		/// <summary>
		/// Document Export Format for this project
		/// </summary>
		[Description("Document Export Format for this project")]
		public string DocumentExportFormat { get; set; }

		/// <summary>
		/// Total number of files contained by this project
		/// </summary>
		[Description("Total number of files contained by this project")]
		public long TotalFileCount { get; set; }


		/// <summary>
		/// Not set to a default in most other models here, but this constructor sets it to an empty
		/// string.
		/// </summary>
		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

		/// <summary>
		/// Not set in the constructor, so it starts at zero.
		/// </summary>
		public long TotalCount { get; set; }

		/// <summary>
		/// Set to 2 in the constructor.
		/// </summary>
		public int ObjectType { get; set; }


        public List<Archive> Archives { get; set; }

        public List<Audit> Audits { get; set; }

        public List<Batch> Batches { get; set; }

        public List<Box> Boxes { get; set; }

        public List<Divider> Dividers { get; set; }

        public List<DocLocation> DocLocations { get; set; }

        public List<Eform> Eforms { get; set; }

        public List<EformProcess> EformProcesses { get; set; }

        public List<Field> Fields { get; set; }

        public List<ChecklistDef> Checklists { get; set; }

        public List<File> Files { get; set; }

        public List<Group> Groups { get; set; }

        public List<Integration> Integrations { get; set; }

        public List<Label> Labels { get; set; }

        public List<Overlay> Overlays { get; set; }

        public List<Plugin> Plugins { get; set; }

        public List<Reason> Reasons { get; set; }

        public List<RoutedItem> RoutedItems { get; set; }

        public List<Route> Routes { get; set; }

        public List<Separator> Separators { get; set; }

        public List<Template> Templates { get; set; }

        public List<Policy> Policies { get; set; }

        public List<FileRelation> FileRelations { get; set; }

        public List<VisualReport> VisualReports { get; set; }

        public List<FormCategory> FormCategories { get; set; }
    }
}
