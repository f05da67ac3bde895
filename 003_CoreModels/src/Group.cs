using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	public class Group : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of newly added group.
		/// </summary>
		public long GroupID { get; set; }
		/// <summary>
		/// Specifies the name of group.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// User belong to this group with this right will be allowed to access the Data Manager module.
		/// </summary>
		public bool DataManager { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to run the integration.
		/// </summary>
		public bool IntegrationKit { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to access multiple file related operations (e.g., edit, ADDOC, etc.).
		/// </summary>
		public bool Mass { get; set; }
		/// <summary>
		/// User belongs to this group will be allowed to access the project admin module.
		/// </summary>
		public bool ProjectAdmin { get; set; }
		/// <summary>
		/// User belongs to this group will have rights to view reports.
		/// </summary>
		public bool Reporting { get; set; }
		/// <summary>
		/// User belongs to this group will have the right to initiate the step in a project.
		/// </summary>
		public bool WorkflowInit { get; set; }
		/// <summary>
		/// User belongs to this group will have the right to manage the step and project.
		/// </summary>
		public bool WorkflowManage { get; set; }
		/// <summary>
		/// User belongs to this group will have the right to assign document into step by other user (User Work Queue).
		/// </summary>
		public bool WorkflowAssignmentManagement { get; set; }
		/// <summary>
		/// User belongs to this group will have the right to view workflow reports.
		/// </summary>
		public bool WorkflowReporting { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to post annotations.
		/// </summary>
		public bool AddAndSaveAnnotations { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to edit and delete annotations with specified settings.
		/// </summary>
		public Enums.Group.EditDeleteAnnotationRights EditDeleteAnnotationRights { get; set; }
		/// <summary>
		/// User belongs to this group with this right will be added the ability to burn annotations on to a page.
		/// </summary>
		public bool BurnInAnnotations { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to convert temporary annotation to normal.
		/// </summary>
		public bool AllowTemporaryAnnotations { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to hide annotation objects.
		/// </summary>
		public bool ShowHideAnnotations { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to delete document objects.
		/// </summary>
		public bool DocDelete { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to recycle document objects.
		/// </summary>
		public bool DocRecycle { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to edit the document objects.
		/// </summary>
		public bool DocEdit { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to edit and request OCR a document in the edit dialog.
		/// </summary>
		public bool DocEditOCR { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to manage the documents not added to the file.
		/// </summary>
		public bool DocManageUnindexed { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to export the document to image or file.
		/// </summary>
		public bool DocExport { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to print documents.
		/// </summary>
		public bool DocPrint { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to assign and save an encrypted password for a document.
		/// </summary>
		public bool DocSecure { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to send the document externally.
		/// </summary>
		public bool DocSend { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to digitally sign the documents.
		/// </summary>
		public bool DocSign { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to unsecure documents.
		/// </summary>
		public bool DocUnsecure { get; set; }
		/// <summary>
		/// User belongs to this group will have the ability to view documents.
		/// </summary>
		public bool DocView { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to delete the whole file.
		/// </summary>
		public bool FileDelete { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to recycle the whole file.
		/// </summary>
		public bool FileRecycle { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to edit file.
		/// </summary>
		public bool FileEdit { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to add the file.
		/// </summary>
		public bool FileEntry { get; set; }
		/// <summary>
		/// User belongs to the group will have the document life cycle history.
		/// </summary>
		public bool FileTracking { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to send the file to another project and to select multiple user operation from the file list.
		/// </summary>
		public bool FileTransfer { get; set; }
		/// <summary>
		/// User belongs to the group will have the ability to search the file.
		/// </summary>
		public bool FileSearch { get; set; }
		/// <summary>
		/// User belongs to the group will be added files to clipboard after new entry file or add file without doing a new search.
		/// </summary>
		public bool AddNewFilesToClipboard { get; set; }
		/// <summary>
		/// User belongs to the group will have the administrator right.
		/// </summary>
		public int Status { get; set; }
		/// <summary>
		/// Specifies the last updated date of the group.
		/// </summary>
		public DateTime LastUpdated { get; set; }
		/// <summary>
		/// Specifies the last updated by system.
		/// </summary>
		public long LastUpdatedBy { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to save template to server.
		/// </summary>
		public bool SaveTemplateToServer { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to access server template.
		/// </summary>
		public bool AccessServerTemplates { get; set; }
		/// <summary>
		/// Specifies the indexing queue display setting.
		/// </summary>
		public Enums.IndexingQueueDocs DisplayIndexingQueueDocs { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to queue the file for quality control (QC).
		/// </summary>
		public bool QCFiles { get; set; }
		/// <summary>
		/// User belongs to this group will have rights to lock and unlock users and is present in the group dropdown of the Insert users and Edit users pages.
		/// </summary>
		public bool LockingRights { get; set; }
		/// <summary>
		/// User belongs to the group will be allowed to add and edit the group.
		/// </summary>
		public bool GroupAdmin { get; set; }
		/// <summary>
		/// User belongs to this group has the right to send documents to an external receiver.
		/// </summary>
		public bool DocumentShareExternally { get; set; }
		/// <summary>
		/// User belongs to this group has the right to send a file to an external receiver.
		/// </summary>
		public bool FileShareExternally { get; set; }
		/// <summary>
		/// Specifies the custom sort value.
		/// </summary>
		public string CustomSort { get; set; }
		/// <summary>
		/// Specifies the sync of the session core.
		/// </summary>
		public Enums.ObjectSyncFlag SyncFlag { get; set; }
		/// <summary>
		/// Specifies the viewer context of the model.
		/// </summary>
		public Enums.ViewerContextType ViewerContext { get; set; }
		/// <summary>
		/// Specifies extended properties of the model.
		/// </summary>
		public Shared.FBCollection ExtendedProperties { get; set; }
		/// <summary>
		/// Specifies the total count of all records using this model that is expected to result from any query.
		/// </summary>
		public long TotalCount { get; set; }
		/// <summary>
		/// Specifies the type of the model.
		/// </summary>
		public int ObjectType { get; set; }

		#region Children

		/// <summary>
		/// Dividers
		/// </summary>
		public List<Divider> Dividers { get; set; }
		/// <summary>
		/// FileSecurity
		/// </summary>
		public List<FileSecurity> FileSecurities { get; set; }
		/// <summary>
		/// FieldSecurities
		/// </summary>
		public List<FieldSecurity> FieldSecurities { get; set; }
		/// <summary>
		/// Projects
		/// </summary>
		public List<Project> Projects { get; set; }
		/// <summary>
		/// Reports
		/// </summary>
		public List<Report> Reports { get; set; }
		/// <summary>
		/// Separators
		/// </summary>
		public List<Separator> Separators { get; set; }
		/// <summary>
		/// Users
		/// </summary>
		public List<User> Users { get; set; }

		#endregion

		/// <summary>
		/// Builds a group with no rights and empty child lists. Code that reads the children never
		/// has to check them for null.
		/// </summary>
		public Group()
			: base()
		{
			// An ID of zero marks a group that has not been saved yet.
			GroupID = 0;
			Name = string.Empty;
			DataManager = false;
			IntegrationKit = false;
			Mass = false;
			ProjectAdmin = false;
			Reporting = false;
			WorkflowInit = false;
			WorkflowManage = false;
			WorkflowAssignmentManagement = false;
			WorkflowReporting = false;
			AddAndSaveAnnotations = false;
			// Edit and delete rights for annotations are an enum value, not a flag, so they start
			// at None, which means no such right.
			EditDeleteAnnotationRights = Enums.Group.EditDeleteAnnotationRights.None;
			BurnInAnnotations = false;
			AllowTemporaryAnnotations = false;
			ShowHideAnnotations = false;
			DocDelete = false;
			DocRecycle = false;
			DocEdit = false;
			DocEditOCR = false;
			DocManageUnindexed = false;
			DocExport = false;
			DocPrint = false;
			DocSecure = false;
			DocSend = false;
			DocSign = false;
			DocUnsecure = false;
			DocView = false;
			FileDelete = false;
			FileRecycle = false;
			FileEdit = false;
			FileEntry = false;
			FileTracking = false;
			FileTransfer = false;
			FileSearch = false;
			AddNewFilesToClipboard = false;
			// Status starts at zero. Its summary speaks of administrator rights, but it holds an
			// int, not a flag, so check the stored values before reading it as a true or false
			// value.
			Status = 0;
			// The first of January 1990 stands in for a date that was never set, because DateTime
			// cannot be null. Code that compares dates must treat this value as unset.
			LastUpdated = new DateTime(1990, 01, 01);
			LastUpdatedBy = 0;
			SaveTemplateToServer = false;
			AccessServerTemplates = false;
			// Unlike the rights above, the indexing queue setting starts at AllUsers, not at a
			// "none" value.
			DisplayIndexingQueueDocs = Enums.IndexingQueueDocs.AllUsers;
			QCFiles = false;
			LockingRights = false;
			GroupAdmin = false;
			DocumentShareExternally = false;
			FileShareExternally = false;
			// The lists start empty, not null. CustomSort, ExtendedProperties, SyncFlag,
			// ViewerContext, TotalCount and ObjectType are not set here, so they keep the language
			// defaults: null for the reference types and zero for the rest.
			Dividers = new List<Divider>();
			FileSecurities = new List<FileSecurity>();
			FieldSecurities = new List<FieldSecurity>();
			Projects = new List<Project>();
			Reports = new List<Report>();
			Separators = new List<Separator>();
			Users = new List<User>();
		}
	}
}
