/*
 * Plain data holders for diagnostics and file records. FB8DiagnosticResult carries integer counts
 * grouped by the area they describe. DBDiagnosticsResult carries boolean flags for database health
 * checks; MaintenancePlanIsSetup starts true and the others start false. ExtendedFBFile mirrors a
 * file record as settable properties, and its collection-typed properties are marked XmlIgnore, so
 * XML serialization writes only the scalar, date, enum and string-array members.
 */
using JalneVan;
using System;
using System.Xml.Serialization;

namespace RenvoTec
{
    public class FB8DiagnosticResult
    {
        public int TableIssue { get; set; }

        // Tables
        public int UnconvertedFields { get; set; }
        public int ModifiedFields { get; set; }

        public int UnconvertedFiles { get; set; }
        public int ModifiedFiles { get; set; }

        // Field Values
        public int UnconvertedFieldValuesTotal { get; set; }

        // Files
        public int UnconvertedFileNotes { get; set; }

        // Documents
        public int UnconvertedDocuments { get; set; }
        public int ModifiedDocuments { get; set; }
        public int UnconvertedDocumentNotes { get; set; }
        public int UnconvertedDocumentFullTexts { get; set; }
    }
    public class DBDiagnosticsResult
    {
        public bool Fragmentation;
        public bool HighCPULoad;
        public bool HighMemoryTurnover;
        public bool HasDatabaseBlocking;
        /// <summary>
        /// Starts true, so a result that is never filled in reports the plan as set up.
        /// </summary>
        public bool MaintenancePlanIsSetup = true;
    }
    /// <summary>
    /// The public parameterless constructor lets XmlSerializer create instances; it sets nothing,
    /// so collections stay null and DateTime members stay at DateTime.MinValue.
    /// </summary>
    public class ExtendedFBFile
    {
        public ExtendedFBFile()
        {
        }

        #region Fields and Properties
            public string Downloaded { get; set; }
            public long BoxID { get; set; }
            [XmlIgnore()]
            public CARCollection CARs { get; set; }
            public long ChangedBy { get; set; }
            [XmlIgnore()]
            public ChecklistItemCollection Checklist { get; set; }
            [XmlIgnore()]
            public CheckoutCollection Checkouts { get; set; }
            public DateTime DateChanged { get; set; }
            public DateTime DateStarted { get; set; }
            public DateTime Destruction { get; set; }
            public long DocumentCount { get; set; }
            [XmlIgnore()]
            public DocumentCollection Documents { get; set; }
            [XmlIgnore()]
            public ExtraDataCollection ExtraData { get; set; }
            public string[] Field { get; set; }
            public long FileID { get; set; }
            [XmlIgnore()]
            public FileLabelCollection FileLabels { get; set; }
            public long FilePtr { get; set; }
            public long FileVerifyLevels { get; set; }
            public string KeyValue { get; set; }
            public string KeyVisualValue { get; set; }
            public DateTime LabelPrinted { get; set; }
            public string Notes { get; set; }
            public long ProjectID { get; set; }
            public long RemoteID { get; set; }
            [XmlIgnore()]
            public RequestCollection Requests { get; set; }
            public bool SaveNotesOnly { get; set; }
            public FBEnumerations.FileSaveStyle SaveStyle { get; set; }
            public FBEnumerations.FileStatus Status { get; set; }
        #endregion
        
    }
}
