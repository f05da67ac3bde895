/*
 * Holds one document's metadata, content and related child records as a plain data object with
 * public get/set properties and no behavior of its own. The constructor seeds nearly every
 * property with a fixed default, so a new instance has no null collections and few null strings.
 * The scalar properties carry the document's identity, location, dates, status and sync state, and
 * each has a DescriptionAttribute that reflection over the type can read. The list properties hold
 * related records, including nested Document instances, so one document can carry a tree of
 * documents. Like ExtendedProperty, ExtraData and FBSamlConfiguration, it implements IModelBase
 * and shares members such as SyncFlag, ViewerContext and ObjectType.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Document : IModelBase
    {
        /// <summary>
        /// Assigns a default to almost every property so a fresh Document can be filled in
        /// piecemeal: numbers start at 0, flags at false, most strings at empty, and every child
        /// collection as a new empty container. Divider, DocSetCount, IsWebEform, IsRecordDeclared,
        /// NotRoutedBy, SaveStyle, Separator, UserNameCreated and WithoutEformID are not assigned
        /// here, so they keep the CLR defaults; the four strings among them start as null, not
        /// empty.
        /// </summary>
        public Document()
        {
            AllowSaveBinaryData = false;
            AnnotationSize = 0;
            Archive = string.Empty;
            ArchiveID = 0;
            // Date properties start at 1 January 1990 rather than DateTime's own default of 1
            // January 0001. An untouched BatchDate, CreatedDate, ModifiedDate, DocumentDate,
            // EformComplete, EformDue or LastView therefore reads as 1990-01-01 with Kind
            // Unspecified.
            BatchDate = new System.DateTime(1990, 1, 1);
            // An empty array rather than null, so BinaryData.Length is 0 on a new instance and can
            // be read without a null check; DocumentSizeInBytes is set separately and nothing here
            // ties it to this array's length.
            BinaryData = new byte[0];
            ChunkSize = 0;
            Cleaned = false;
            CustomSort = string.Empty;
            CreatedDate = new System.DateTime(1990, 1, 1);
            ModifiedDate = new System.DateTime(1990, 1, 1);
            Description = string.Empty;
            DocPtr = 0;
            // new Guid() yields the all-zero Guid, not a newly generated one, so every freshly
            // constructed Document has the same DocSetGUID string until a caller assigns one.
            DocSetGUID = new Guid().ToString();
            DocSetRole = DocSetRole.None;
            DocumentDate = new System.DateTime(1990, 1, 1);
            DocumentID = 0;
            DocumentSigs = new FBCollection();
            DocumentSizeInBytes = 0;
            EformComplete = new System.DateTime(1990, 1, 1);
            EformDue = new System.DateTime(1990, 1, 1);
            EformID = 0;
            Encrypted = false;
            ExtendedProperties = new FBCollection();
            Extension = string.Empty;
            FileID = 0;
            FullText = string.Empty;
            LastView = new System.DateTime(1990, 1, 1);
            LockedBy = 0;
            Name = string.Empty;
            Notes = string.Empty;
            // The enum member is cast because ObjectType is declared as int; ExtendedProperty
            // fixes its own ObjectType the same way with its own enum member.
            ObjectType = (int)Enums.ObjectType.Document;
            Pages = 0;
            ProcessStepID = 0;
            RelProjectID = 0;
            RelProjectName = string.Empty;
            RemoteID = 0;
            RevDocumentID = 0;
            Secured = false;
            SortOrder = 0;
            // A new document starts Active with SyncFlag NoChange, the same sync default
            // ExtendedProperty uses.
            Status = DocumentStatus.Active;
            SyncFlag = ObjectSyncFlag.NoChange;
            CreatedByID = 0;
            ModifiedByID = 0;
            ViewerContext = ViewerContextType.None;
            TotalCount = 0;
            // Each list is created empty here, so callers can Add to any of them without first
            // checking for null.
            ExternalDocuments = new System.Collections.Generic.List<ExternalDocument>();
            Annotations = new System.Collections.Generic.List<Annotation>();
            DocumentComments = new System.Collections.Generic.List<DocumentComment>();
            DocumentRels = new System.Collections.Generic.List<DocumentRel>();
            DocumentSecs = new System.Collections.Generic.List<DocumentSec>();
            EformDatas = new System.Collections.Generic.List<EformData>();
            EformDetails = new System.Collections.Generic.List<EformDetail>();
            Words = new System.Collections.Generic.List<Word>();
            PageImages = new System.Collections.Generic.List<Page>();
            RoutePaths = new System.Collections.Generic.List<RoutePath>();
            // Creating this list does not recurse: it starts empty, and each nested Document
            // builds its own empty list only when that child is itself constructed.
            Documents = new System.Collections.Generic.List<Document>();
        }
        [Description("Allows to save binary date or not")]
        public bool AllowSaveBinaryData { get; set; }
        [Description("Size of annotation(s) applied on the document")]
        public long AnnotationSize { get; set; }
        [Description("Name of the archive in which this document resides")]
        public string Archive { get; set; }
        [Description("Id of the archive in which this document resides")]
        public long ArchiveID { get; set; }
        [Description("Date of the batch to which this document belongs.")]
        public System.DateTime BatchDate { get; set; }
        [Description("Binary data of the document itself")]
        public byte[] BinaryData { get; set; }
        [Description("Size of the chunk in KB. Used while uploading the document in chunks")]
        public int ChunkSize { get; set; }
        [Description("Flag denoting whether or not the server has cleaned up the document from the drive if deleted")]
        public bool Cleaned { get; set; }
        [Description("Custom sort order of the documents")]
        public string CustomSort { get; set; }
        [Description(" Date the document was created")]
        public System.DateTime CreatedDate { get; set; }
        [Description("Date on which document was filed.")]
        public System.DateTime ModifiedDate { get; set; }
        [Description("Description for the document")]
        public string Description { get; set; }
        [Description("Divider in which document resides")]
        public string Divider { get; set; }
        [Description("Id of document for which these documents are a pointer")]
        public long DocPtr { get; set; }
        [Description("Count of document set")]
        public long DocSetCount { get; set; }
        [Description("Guid of the document set")]
        public string DocSetGUID { get; set; }
        [Description("Role of the particular document in a document set")]
        public DocSetRole DocSetRole { get; set; }
        [Description("Date of the document")]
        public System.DateTime DocumentDate { get; set; }
        [Description("Size of the document")]
        public long DocumentSizeInBytes { get; set; }
        [Description("Completion date of the eform")]
        public System.DateTime EformComplete { get; set; }
        [Description("Due date of eform")]
        public System.DateTime EformDue { get; set; }
        [Description("Id of the eform")]
        public long EformID { get; set; }
        [Description("Flag for document is encrypted or not")]
        public bool Encrypted { get; set; }
        [Description("Extendedproperties of the document")]
        public FBCollection ExtendedProperties { get; set; }
        [Description("Extension of the document which defines type of the document")]
        public string Extension { get; set; }
        [Description("Id of the file in which document resides")]
        public long FileID { get; set; }
        [Description("Full text (OCR content) of the document")]
        public string FullText { get; set; }
        [Description("Id of the document")]
        public long DocumentID { get; set; }
        [Description("Flag that denotes whether or not this document is an HTML Form")]
        public bool IsWebEform { get; set; }
        /// <summary>
        /// Declared as int rather than bool and left unset by the constructor, so it starts at 0.
        /// </summary>
        [Description("Flag that denotes whether or not this document is declared as a record")]
        public int IsRecordDeclared { get; set; }
        [Description("Date this document was last viewed")]
        public System.DateTime LastView { get; set; }
        [Description("User who has locked this document.  0 if none.")]
        public long LockedBy { get; set; }
        [Description("Name of the document")]
        public string Name { get; set; }
        [Description("Document notes")]
        public string Notes { get; set; }
        [Description("Routeid by which the document(s) have not been routed.")]
        public string NotRoutedBy { get; set; }
        [Description("Type of object")]
        public int ObjectType { get; set; }
        [Description("Number of pages contained in this document")]
        public long Pages { get; set; }
        [Description("Id of the process step the document(form) was generated from")]
        public long ProcessStepID { get; set; }
        [Description("Id of the project in which this document is queued up for indexing(only for un-indexed documents)")]
        public long RelProjectID { get; set; }
        [Description("Name of the project in which this document is queued up for indexing(only for un-indexed documents)")]
        public string RelProjectName { get; set; }
        [Description("Remote id of this document")]
        public long RemoteID { get; set; }
        [Description("The document id this document is a revision of.")]
        public long RevDocumentID { get; set; }
        /// <summary>
        /// Not assigned by the constructor, so it starts at the underlying value 0 of
        /// DocumentSaveStyle.
        /// </summary>
        [Description("How the document will be saved")]
        public DocumentSaveStyle SaveStyle { get; set; }
        [Description("Flag that speifies whether or not this document is secured")]
        public bool Secured { get; set; }
        [Description("Separator in which this document resides")]
        public string Separator { get; set; }
        [Description("Order in which this page is shown in the file/separator/divider")]
        public long SortOrder { get; set; }
        [Description("Status of the document")]
        public DocumentStatus Status { get; set; }
        [Description("Sync flag for document")]
        public ObjectSyncFlag SyncFlag { get; set; }
        [Description("Id of user who created this document")]
        public long CreatedByID { get; set; }
        [Description("Id of user who last saved this document")]
        public long ModifiedByID { get; set; }
        [Description("Name of user who created this document")]
        public string UserNameCreated { get; set; }
        [Description("Type of viewer context")]
        public ViewerContextType ViewerContext { get; set; }
        [Description("Without eform id")]
        public long WithoutEformID { get; set; }
        [Description("Total count of items in document collection")]
        public long TotalCount { get; set; }
        #region Objects
        /// <summary>
        /// These collections hold records related to this document; DocumentSigs, unlike its
        /// neighbours, is an FBCollection rather than a typed List.
        /// </summary>
        public List<ExternalDocument> ExternalDocuments { get; set; }
        public List<Annotation> Annotations { get; set; }
        public List<DocumentComment> DocumentComments { get; set; }
        public FBCollection DocumentSigs { get; set; }
        public List<DocumentRel> DocumentRels { get; set; }
        public List<DocumentSec> DocumentSecs { get; set; }
        public List<EformData> EformDatas { get; set; }
        public List<EformDetail> EformDetails { get; set; }
        public List<Word> Words { get; set; }
        public List<Page> PageImages { get; set; }
        public List<RoutePath> RoutePaths { get; set; }
        public List<Document> Documents { get; set; } 
        #endregion
    }
}
