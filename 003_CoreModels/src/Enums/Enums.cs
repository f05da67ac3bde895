/*
 * Defines the shared enumerations for the models namespace: date formats, rounding, deletion and
 * disposition, commands, change logs, document, signature, eform, annotation and automation
 * states, and the other value sets the models use. Each enum is a plain set of values with no
 * methods. Many members carry a System.ComponentModel Description text, which reflection can read
 * to get a display string. Some enums declare alias names that reuse another member's number, and
 * several set negative values apart from their ordinary codes. A cast keeps only the number, not
 * the name, so changing an existing number changes what every stored or cast value means.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    #region [DateFormat]

    /// <summary>
    /// The Description holds the pattern text. In the names, no suffix means the slash form and
    /// Dash means the hyphen form. For example, MMDDYYDash (3) describes "MM-DD-YY".
    /// </summary>
    [Serializable]
    public enum DateFormat 
    {
        /// <summary>
        /// Because this member is 0, it is the value of default(DateFormat) and of any field that
        /// was never assigned, and its description is empty.
        /// </summary>
        [Description("")]
        Unknown = 0,

        [Description("MM/DD/YY")]
        MMDDYY = 1,

        [Description("MM/DD/YYYY")]
        MMDDYYYYY = 2,

        [Description("MM-DD-YY")]
        MMDDYYDash = 3,

        [Description("MM-DD-YYYY")]
        MMDDYYYYDash = 4,

        [Description("MON DD, YY")]
        MonDDYY = 5,

        [Description("MON DD, YYYY")]
        MonDDYYYY = 6,

        /// <summary>
        /// Values 7 to 10 repeat the patterns of 1 to 4 with the day placed before the month. For
        /// example, DDMMYYDash (9) mirrors MMDDYYDash (3).
        /// </summary>
        [Description("DD/MM/YY")]
        DDMMYY = 7,

        [Description("DD/MM/YYYY")]
        DDMMYYYYY = 8,

        [Description("DD-MM-YY")]
        DDMMYYDash = 9,

        [Description("DD-MM-YYYY")]
        DDMMYYYYDash = 10,
    }

    #endregion

    #region [DecimalRounding]

    /// <summary>
    /// These members have no explicit numbers, so Round is 0 (also the default) and Truncate is 1.
    /// </summary>
    [Serializable]
    public enum DecimalRounding
    {
        /// <summary>5.5678 --> 5.568 and 5.5634 --> 5.563</summary>
        [Description("Round")]
        Round,

        /// <summary>5.5678 --> 5.567 and 5.5634 --> 5.563</summary>
        [Description("Truncate")]
        Truncate,

        /// <summary>
        /// Rounded is an alias with the same value as Round (0). Enum.ToString on 0 may give either
        /// name, so compare values rather than names. A switch also cannot list both as separate
        /// case labels.
        /// </summary>
        Rounded = Round
    }

    #endregion

    #region [DeleteMethod]

    /// <summary>
    /// Delete is 0 and Recycle is 7. These are the same numbers as DocumentStatus.Deleted and
    /// DocumentStatus.Recycled, so a cast between the two enums keeps the matching meaning for
    /// these two values.
    /// </summary>
    [Serializable]
    public enum DeleteMethod
    {
        Delete = 0,
        Recycle = 7,
    }

    #endregion

    #region [DocsInDivider]

    /// <summary>
    /// AllPages is 0, so it is the default when no choice is set.
    /// </summary>
    [Serializable]
    public enum DocsInDivider
    {
        [Description("All Pages")]
        AllPages = 0,
        [Description("First Page")]
        FirstPage = 1,
        [Description("Last Page")]
        LastPage = 2,
    }

    #endregion

    #region [DispositionActions]

    /// <summary>
    /// The numbers do not follow declaration order: Destruction is 1 and AutoDestroy is 2.
    /// Enum.GetValues sorts by value, so it lists Destruction before AutoDestroy. None (0) is the
    /// default.
    /// </summary>
    [Serializable]
    public enum DispositionActions
    {
        [Description("None")]
        None = 0,
        [Description("Auto-Destroy")]
        AutoDestroy = 2,
        [Description("Destroy With Approval")]
        Destruction = 1, 
    }

    #endregion

    #region [DispositionStatus]

    /// <summary>
    /// No member is 0, so default(DestructionSource) is not a named value, and Enum.IsDefined
    /// returns false for it.
    /// </summary>
    [Serializable]
    public enum DestructionSource
    {
        Manual = 1,
        AutomationProcess = 2
    }


    #endregion

    #region [CommandType]

    /// <summary>
    /// The numbering starts at 1, so 0, the default of a CommandType field, has no name.
    /// </summary>
    [Serializable]
    public enum CommandType
    {
        [Description("Fill Collections")]
        Fill = 1,
        [Description("Save Objects")]
        Save = 2,
        [Description("Delete Objects")]
        Delete = 3,
        [Description("Sync Collections")]
        BatchSync = 4,
        [Description("Retrieve AppliedGroup")]
        AppliedGroup = 5,
        [Description("Full Tree Restore")]
        TreeRestore = 6,
        [Description("Update Document ArchiveIDs")]
        DocArchive = 7,
    }

    #endregion

    #region [ChangeLogType]
    
    /// <summary>
    /// The values run without gaps from 0 to 19, so any int in that range casts to a named member.
    /// The four OCR entries use 16 to 19.
    /// </summary>
    [Serializable]
    public enum ChangeLogType
    {
        Unknown = 0,
        Add = 1,
        Edit = 2,
        Delete = 3,
        View = 4,
        Move = 5,
        Success = 6,
        Failure = 7,
        Export = 8,
        Search = 9,
        Email = 10,
        Print = 11,
        Submission = 12,
        Enabled = 13,
        Disabled = 14,
        ADSync = 15,
        OCRQueued = 16,
        OCRCompleted = 17,
        OCRError = 18,
        OCRUnable = 19,
    }

    #endregion

    #region [BatchSyncType]

    /// <summary>
    /// Add is 0, so an unset BatchSyncType reads as Add.
    /// </summary>
    [Serializable]
    public enum BatchSyncType
    {
        Add = 0,
        Remove = 1,
        Clear = 2,
        Restore = 3,
    }

    #endregion

    #region [Dimension]

    /// <summary>
    /// Left is 0 and is the default. The horizontal pair uses 0 and 1, and the vertical pair uses 2
    /// and 3.
    /// </summary>
    [Serializable]
    public enum Dimension
    {
        Left = 0,
        Right = 1,
        Top = 2,
        Bottom = 3,
    }

    #endregion

    #region AdminViewerScreenType

    /// <summary>
    /// The numbers jump from 2 to 9, so 3 to 8 have no name. From 9 up to 27 every value is named,
    /// and DefaultScreen (0) is the default.
    /// </summary>
    [Serializable]
    public enum AdminViewerScreenType
    {
        [Description("Default Admin Viewer Screen")]
        DefaultScreen = 0,

        [Description("Add/Edit Indexing Template/DocumentType")]
        Template_AddEdit = 1,

        [Description("Copy existing Indexing Template/DocumentType")]
        Template_Copy = 2,

        [Description("Launch Process Designer For Project Workflow")]
        ProcessDesigner = 9,

        [Description("License Tab in Main Options")]
        TabLicense = 10,

        [Description("Launch Automation Process Designer")]
        AutomationProcessDesigner = 11,

        [Description("Launch Process Designer for OEM")]
        ProcessDesigner_OEM = 12,

        [Description("Launch COLD Overlay designer")]
        COLDOverlay = 13,

        [Description("Launch Create Archive Dialog")]
        CreateArchive = 14,

        [Description("Launch Structured Form Designer Dialog")]
        StructuredEform = 15,

        [Description("Import Indexing Template")]
        ID_Template_Import = 16,

        [Description("Import Document Type")]
        DT_Template_Import = 17,

        [Description("Import Indexing Template")]
        ID_Template_Export = 18,

        [Description("Import Document Type")]
        DT_Template_Export = 19,

        [Description("Project Export")]
        Project_Export = 20,

        [Description("Project Import")]
        Project_Import = 21,

        [Description("Upload Eform")]
        Eform_Upload = 22,

        [Description("Download Eform")]
        Eform_Download = 23,

        [Description("Add/Import Dividers")]
        Divider_AddImport = 24,

        [Description("Add/Import Separators")]
        Separator_AddImport = 25,

        [Description("Add/Import Users")]
        User_AddImport = 26,

        [Description("AD Sync Users")]
        User_ADSync = 27,
    }

    #endregion

    #region DocumentRouteAction

    /// <summary>
    /// No member has the value 2, so a cast of 2 gives an unnamed value. Every_Page is 3.
    /// </summary>
    [Serializable]
    public enum DocumentRouteAction
    {
        [Description("Every Document")]
        Every_Document = 0,
        [Description("First Document in File")]
        First_Document_In_File = 1,
        [Description("Every Page")]
        Every_Page = 3
    };

    #endregion

    #region AssignmentActionType

    /// <summary>
    /// The seven negative members take consecutive values from -9999 (DueDate) up to -9993
    /// (VerifyPassword), far below the positive ActionLink (1).
    /// </summary>
    [Serializable]
    public enum AssignmentActionType
    {
        [Description("Unknown")]
        Unknown = 0,

        [Description("Action Link")]
        ActionLink = 1,

        /*the following are for internal use only (negative)*/
        [Description("Set Due Date (for internal use only)")]
        DueDate = -9999,

        [Description("Cancel (for internal use only) ")]
        Cancel = -9998,

        [Description("Reassign (for internal use only)")]
        Reassign = -9997,

        [Description("Reject (for internal use only)")]
        Reject = -9996,

        [Description("Approve (for internal use only)")]
        Approve = -9995,

        [Description("Checklist (for internal use only)")]
        Checklist = -9994,

        [Description("Verify Password (for internal use only)")]
        VerifyPassword = -9993,
    }

    #endregion

    #region DocSetRole

    /// <summary>
    /// FirstDoc_Excluded (1) has an empty Description, unlike its neighbours. FirstDoc_All at -1 is
    /// the only negative member.
    /// </summary>
    [Serializable]
    public enum DocSetRole
    {
        [Description("None")]
        None = 0,

        [Description("")]
        FirstDoc_Excluded = 1,

        [Description("First Document Included in set")]
        FirstDoc_Included = 2,

        [Description("Sibling")]
        Sibling = 3,

        /*the following are for internal use only (negative)*/
        [Description("First document all (for internal use only)")]
        FirstDoc_All = -1,
    }

    #endregion

    #region DocumentSearchCriteriaPhrase.Type

    /// <summary>
    /// The values run from 0 to 7 in declaration order. DOCUMENTID_IN (0) is the default.
    /// </summary>
    [Serializable]
    public enum DocumentSearchCriteriaPhraseType
    {
        DOCUMENTID_IN = 0,
        DOCUMENTID_NOT_IN = 1,
        EXISTS = 2,
        NOT_EXISTS = 3,
        OR = 4,
        AND = 5,
        Like = 6,
        Equals = 7,
    }

    #endregion

    #region DocumentStatus

    /// <summary>
    /// Deleted is 0, so an unset DocumentStatus reads as Deleted, not Unknown (-999).
    /// Enum.GetValues sorts by unsigned magnitude, which places the negative members after all the
    /// positive ones.
    /// </summary>
    [Serializable]
    public enum DocumentStatus
    {
        [Description("Deleted")]
        Deleted = 0,
        [Description("Active")]
        Active = 1,
        [Description("Archived")]
        Archived = 2,
        [Description("Scanned")]
        Scanned = 3,
        [Description("Revision")]
        Revision = -2,

        [Description("Form Generated")]
        EformGenerated = 4,

        [Description("Unindexed")]
        Unindexed = 5,

        [Description("Recycled")]
        Recycled = 7,

//Indexing: 500 ~ 599
//-------------------------
        [Description("In queue of indexing")]
        Indexing_Queued = 500,
        /// <summary>
        /// Each indexing stage uses a number ending in 0, and its error uses the same tens with a
        /// 9. For example, Indexing_OCR is 510 and Indexing_OCRError is 519, and the final pair is
        /// 590 and 599.
        /// </summary>
        [Description("Indexing queued error")]
        Indexing_QueuedError = 509,

        [Description("Indexing OCR")]
        Indexing_OCR = 510,
        [Description("Indexing OCR error")]
        Indexing_OCRError = 519,

        [Description("Indexing template match")]
        Indexing_TemplateMatch = 520,
        [Description("Indexing template match error")]
        Indexing_TemplateMatchError = 529,

        [Description("Indexing manual")]
        Indexing_Manual = 590,
        [Description("Indexing error")]
        Indexing_Error = 599,

        /// <summary>
        /// This is 700, a different number from Recycled (7). A test for one does not match the
        /// other.
        /// </summary>
        [Description("Recycle processing")]
        Recycle_Processing = 700,

        [Description("Quality Control")]
        QualityControl = 800,

        /*the following are for internal use only (negative)*/
        [Description("Indexing all (for internal use only)")]
        Indexing_All = -5,

        [Description("Indexing all indexable (for internal use only)")]
        Indexing_AllIndexable = -555,

        [Description("Indexing all processing (for internal use only)")]
        Indexing_AllProcessing = -554,

        [Description("Active or Archived (for internal use only)")]
        ActiveOrArchived = -998,

        [Description("Unknown (for internal use only)")]
        Unknown = -999,

        [Description("Record desctruction processing (for internal use only)")]
        RecordsDestruction_Processing = -300,



        /// <summary>
        /// DoNotUse is -1, and the None alias below takes the same number.
        /// </summary>
        [Description("NotRequired - Used only in Reaper")]
        DoNotUse = -1,

        // The names the searches (CyreRa, Core.DAL) give to the grouped statuses above.
        None = DoNotUse,
        /// <summary>
        /// Each alias equals an earlier member. For example, All and
        /// StatusAllButArchiveDeletedAndRecycled are both -5. Because of this, Enum.ToString on
        /// such a value may return any of the matching names, and a switch cannot hold two of these
        /// names as separate cases.
        /// </summary>
        All = Indexing_All,
        StatusAllButArchiveDeletedAndRecycled = Indexing_All,
        Untagged = Indexing_AllIndexable,
        StatusAllButArchiveAndFileDeletedAndRecycled = Indexing_AllIndexable,
        StatusAllButArchiveDeleted = Indexing_AllProcessing,
        Other = ActiveOrArchived,
        CurrentOrArchived = ActiveOrArchived,
    }

    #endregion

    #region DocumentSecStatus

    /// <summary>
    /// Deleted is 0 and is therefore the default value.
    /// </summary>
    [Serializable]
    public enum DocumentSecStatus
    {
        Deleted = 0,
        Active = 1,
    }

    #endregion

    #region DocSigStatus & DocSigType

    /// <summary>
    /// This follows the same layout as ArchiveStatus: 0 for deleted, 1 for active and -999 for
    /// unknown.
    /// </summary>
    [Serializable]
    public enum DocumentSigStatus
    {
        Deleted = 0,
        Active = 1,
        Unknown = -999,
    }


    /// <summary>
    /// The values run from 0 to 8 without gaps. Unknown (0) is the default.
    /// </summary>
    [Serializable]
    public enum DocumentSigSignatureStatus
    {
        Unknown = 0,
        Pending = 1,
        Completed = 2,
        Imported = 3,
        Created = 4,
        Delivered = 5,
        Signed = 6,
        Declined = 7,
        Voided = 8,
    }

    [Serializable]
    public enum DocumentSigType
    {
        Unknown = -999,

        /// <summary>
        /// JalneVan is 0 and therefore the default value of this enum. Unknown sits at -999.
        /// </summary>
        JalneVan = 0,

        DocuSign = 1
    }

    #endregion

    #region CARStatus

    /// <summary>
    /// Inactive is 0, so an unset CARStatus reads as Inactive, and Unknown sits at -999.
    /// </summary>
    [Serializable]
    public enum CARStatus
    {
        Inactive = 0,
        Active = 1,
        Unknown = -999,
    }

    #endregion

    #region BoxStatus

    /// <summary>
    /// This uses the same numbering as CARStatus, so an unset BoxStatus reads as Inactive.
    /// </summary>
    [Serializable]
    public enum BoxStatus
    {
        Inactive = 0,
        Active = 1,
        Unknown = -999,
    }

    #endregion

    #region CheckoutState

    /// <summary>
    /// Unknown (0) has no Description, unlike the two named states.
    /// </summary>
    [Serializable]
    public enum CheckoutState
    {
        Unknown = 0,
        [Description("Checked Out")]
        CheckedOut = 1,
        [Description("Checked In")]
        CheckedIn = 2,
    }

    #endregion

    #region ArchiveStatus

    /// <summary>
    /// Deleted is 0, so an unset ArchiveStatus reads as Deleted, not Unknown.
    /// </summary>
    [Serializable]
    public enum ArchiveStatus
    {
        Deleted = 0,
        Active = 1,
        Unknown = -999,
    }

    #endregion

    #region DocumentTypes

    /// <summary>
    /// Each Description lists the file extensions for its kind. Tiff (0) is the default.
    /// </summary>
    [Serializable]
    public enum DocumentTypes
    {
        [Description("Tiff Images (TIF, TIFF)")]
        Tiff = 0,
        [Description("Word Documents (DOC, DOCX)")]
        Word = 1,
        [Description("HTML Documents (html, htm)")]
        Html = 2,
    }

    #endregion

    #region DocumentTagTypes

    /// <summary>
    /// The numbering starts at 1, so default(DocumentTagTypes) is not a named member.
    /// </summary>
    [Serializable]
    public enum DocumentTagTypes
    {
        Separator = 1,
        Divider = 2,
        SubDivider = 3,
        Note = 4,
        Comment = 5,
        EformData = 6,
        Other = 7
    }

    #endregion

    #region DocumentSaveStyle

    /// <summary>
    /// Unknown is declared in the middle but is -999. Values 0 to 7 are all named, and
    /// CreateRevision (0) is the default.
    /// </summary>
    [Serializable]
    public enum DocumentSaveStyle
    {
        [Description("Create Revision")]
        CreateRevision = 0,
        [Description("Skip Revision")]
        SkipRevision = 1,
        [Description("Project-Level Routing")]
        ProjectLevelRouting = 2,
        [Description("Bypass Project-Level Routing")]
        BypassProjectLevelRouting = 3,
        [Description("Unknown (for internal use only)")]
        Unknown = -999,
        [Description("Override Logged In User")]
        OverrideUser = 4,
        [Description("Override Lock")]
        OverrideLock = 5,
        [Description("Document Being Restored")]
        DocumentBeingRestored = 6,
        [Description("Full Text Only")]
        FullTextOnly = 7,
        /// <summary>
        /// TextOnly is an alias with the same value (7) as FullTextOnly.
        /// </summary>
        TextOnly = FullTextOnly,
    }

    #endregion

    #region EncryptionType

    /// <summary>
    /// None is 0, so an unset EncryptionType means no encryption.
    /// </summary>
    [Serializable]
    public enum EncryptionType
    {
        [Description("No Encryption")]
        None = 0,

        [Description("AES Encryption")]
        AES = 1,

        [Description("TripleDES Encryption")]
        TripleDES = 2
    }

    #endregion

    #region EformStatus

    /// <summary>
    /// Deleted is 0, so an unset EformStatus reads as Deleted.
    /// </summary>
    [Serializable]
    public enum EformStatus
    {
        [Description("Deleted")]
        Deleted = 0,
        [Description("Active")]
        Active = 1,
        [Description("Inactive")]
        Inactive = 2
    }

    #endregion

    #region EformType

    /// <summary>
    /// All is -1 and sits apart from the zero-based kinds. Structured (0) is the default.
    /// </summary>
    [Serializable]
    public enum EformType
    {
        [Description("All")]
        All = -1,
        [Description("Structured")]
        Structured = 0,
        [Description("Web")]
        Web = 1
    }

    #endregion

    #region EformUsageType

    /// <summary>
    /// This uses the same layout as EformType: All is -1 and the named uses start at 0.
    /// </summary>
    [Serializable]
    public enum EformUsageType
    {
        [Description("All")]
        All = -1,
        [Description("View / Edit")]
        ViewEdit = 0,
        [Description("Submission")]
        Submission = 1,
        [Description("SuccessPage")]
        SuccessPage = 2
    }

    #endregion

    #region EformSource

    [Serializable]
    public enum EformSource
    {
        [Description("Portal")]
        Portal = 0,
        [Description("Forms Menu")]
        FormsMenu = 1,
        [Description("External")]
        External = 2
    }

    #endregion
    #region EformAutoGenerate
    /// <summary>
    /// NoAutoGenerate (0) is the default, and the values grow to 2 for AutoGenerateAndPrint.
    /// </summary>
    [Serializable]
    public enum EFormAutoGenerate
    {
        [Description("No Auto Generate")]
        NoAutoGenerate=0,
        [Description("Auto Generate")]
        AutoGenerate=1,
        [Description("Auto Generate and Print")]
        AutoGenerateAndPrint=2 
    }
    #endregion

    #region EformWebLayout

    /// <summary>
    /// All is -1. NotChosenYet (0) is the default for an unset layout.
    /// </summary>
    [Serializable]
    public enum EformWebLayout
    {
        [Description("All")]
        All = -1,
        [Description("Not chosen yet")]
        NotChosenYet = 0,
        [Description("Responsive")]
        Responsive = 1,
        [Description("Regular")]
        Regular = 2
    }

    #endregion

    #region AnnoType & AnnoColor & AnnoFontStyle

    /// <summary>
    /// Unknown is 0, and the shapes follow from 1 to 8 without gaps.
    /// </summary>
    [Serializable]
    public enum AnnoType
    {
        Unknown = 0,
        Rectangle = 1,
        Ellipse = 2,
        Highlight = 3,
        Redaction = 4,
        Freehand = 5,
        Text = 6,
        Stamp = 7,
        Sticky = 8
    }

    [Serializable]
    public enum DocumentSigPad
    {
        NoSigPad = 0,
        SigPad = 1
    }

    /// <summary>
    /// None is 10, not 0, so an unset AnnoColor reads as Black.
    /// </summary>
    [Serializable]
    public enum AnnoColor
    {
        Black = 0,
        Gray = 1,
        Blue = 2,
        Red = 3,
        Purple = 4,
        Green = 5,
        [Description("Light Blue")]
        LightBlue = 6,
        Yellow = 7,
        [Description("Light Gray")]
        LightGray = 8,
        White = 9,
        None = 10,
        [Description("Dark Gray")]
        DarkGray = 11,
        [Description("Dark Blue")]
        DarkBlue  = 12,
    }

    /// <summary>
    /// Each value is the sum of Bold = 1, Italic = 2, Underline = 4 and Strikeout = 8. For example,
    /// Bold_Italic_Underline is 1 + 2 + 4 = 7, and Bold_Italic_Strikeout_Underline is 15. All 16
    /// sums from 0 to 15 are named.
    /// </summary>
    [Serializable]
    public enum AnnoFontStyle
    {
        Regular = 0,

        Bold = 1,
        Italic = 2,
        [Description("Bold Italic")]
        Bold_Italic = 3,

        Underline = 4,
        [Description("Bold Underline")]
        Bold_Underline = 5,
        [Description("Italic Underline")]
        Italic_Underline = 6,
        [Description("Bold Italic Underline")]
        Bold_Italic_Underline = 7,

        Strikeout = 8,
        [Description("Bold Strikeout")]
        Bold_Strikeout = 9,
        [Description("Italic Strikeout")]
        Italic_Strikeout = 10,
        [Description("Bold Italic Strikeout")]
        Bold_Italic_Strikeout = 11,

        [Description("Stikeout Underline")]
        Strikeout_Underline = 12,
        [Description("Bold Stikeout Underline")]
        Bold_Strikeout_Underline = 13,
        [Description("Italic Strikeout Underline")]
        Italic_Strikeout_Underline = 14,
        [Description("Bold Italic Strikeout Underline")]
        Bold_Italic_Strikeout_Underline = 15,
    }
    #endregion

    #region AutomationEventStatus
    /// <summary>
    /// Automation Event Status
    /// </summary>
    [Serializable]
    public enum AutomationEventStatus
    {
        /// <summary>
        /// Completed, not Unknown, is 0, so an unset AutomationEventStatus reads as Completed.
        /// Unknown (-1) and AllProcessed (-2) sit below zero.
        /// </summary>
        Unknown = -1,
        [Description("All Processed")]
        AllProcessed = -2,
        Completed = 0,
        Pending = 1,
        Processing = 2,
        Cancelled = 3,
        HandledError = 4
    }
    #endregion

    #region BreakType
    /// <summary>
    /// NoBreaking (0) is the default, so an unset field means no breaking.
    /// </summary>
    [Serializable]
    public enum BreakTypeEnum
    {
        NoBreaking = 0,

        BreakOnBlankPage = 1,

        BreakOnJalneVanBarcode = 2
    }
    #endregion //BreakType

    #region [DevKeyMonitor enums]
    /// <summary>
    /// After Unknown (0), each action takes a consecutive pair with the Wcf form odd and the Api
    /// form even. For example, Search is 1 and 2, and Delete is 7 and 8.
    /// </summary>
    [Serializable]
    public enum DevKeyMonitorAction
    {
        Unknown = 0,
        SearchWcf = 1,
        SearchApi = 2,
        EditWcf = 3,
        EditApi = 4,
        LoginWcf = 5,
        LoginApi = 6,
        DeleteWcf = 7,
        DeleteApi = 8
    }
    #endregion

}
