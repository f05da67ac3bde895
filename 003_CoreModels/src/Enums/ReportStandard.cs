namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    /// <summary>
    /// The values group by prefix: System reports use 1 to 6, and Project and Static reports start
    /// at 100.
    /// </summary>
    [Serializable]
    public enum ReportStandard
    {
        /// <summary>
        /// The miscellaneous
        /// </summary>
        [Description("Miscellaneous or Custom Report")]
        Miscellaneous = 0,

        /// <summary>
        /// The login report
        /// </summary>
        [Description("User Login Report")]
        System_UserLoginReport = 1,

        /// <summary>
        /// The user rights
        /// </summary>
        [Description("User Rights Report")]
        System_UserRightsReport = 2,

        /// <summary>
        /// The failed logins
        /// </summary>
        [Description("Failed Login Report")]
        System_FailedLoginReport = 3,

        /// <summary>
        /// The system usage
        /// </summary>
        [Description("System Usage Report")]
        System_SystemUsageReport = 4,

        /// <summary>
        /// The system change log
        /// </summary>
        [Description("System Change Log Report")]
        System_SystemChangeLogReport = 5,

        /// <summary>
        /// The outdated archives
        /// </summary>
        [Description("Outdated Archives Report")]
        System_OutdatedArchivesReport = 6,

        /// <summary>
        /// The activity report
        /// </summary>
        [Description("Activity Report")]
        Project_ActivityReport = 100,

        /// <summary>
        /// The file inventory
        /// </summary>
        [Description("File Inventory Report")]
        Project_FileInventoryReport = 101,

        /// <summary>
        /// The file check out
        /// </summary>
        [Description("File Checkout Report")]
        Project_FileCheckoutReport = 102,

        /// <summary>
        /// The file activity
        /// </summary>
        [Description("File Activity Report")]
        Project_FileActivityReport = 103,

        /// <summary>
        /// The file inactivity
        /// </summary>
        [Description("File Inactivity Report")]
        Project_FileInactivityReport = 104,

        /// <summary>
        /// The file destruction
        /// </summary>
        [Description("File Destruction Report")]
        Project_FileDestructionReport = 105,

        /// <summary>
        /// The file deficiency
        /// </summary>
        [Description("File Deficiency Report")]
        Project_FileDeficiencyReport = 106,

        /// <summary>
        /// The file audit manager
        /// </summary>
        [Description("File Audit Manager Report")]
        Project_FileAuditManagerReport = 107,

        /// <summary>
        /// The file pending request
        /// </summary>
        [Description("File Pending Requests Report")]
        Project_FilePendingRequestsReport = 108,

        /// <summary>
        /// The file entry
        /// </summary>
        [Description("File Entry Report")]
        Project_FileEntryReport = 109,

        /// <summary>
        /// The document count
        /// </summary>
        [Description("Document Count Report")]
        Project_DocumentCountReport = 110,

        /// <summary>
        /// The document activity
        /// </summary>
        [Description("Document Activity Report")]
        Project_DocumentActivityReport = 111,

        /// <summary>
        /// The document inactivity
        /// </summary>
        [Description("Document Inactivity Report")]
        Project_DocumentInactivityReport = 112,

        /// <summary>
        /// The workflow status
        /// </summary>
        [Description("Workflow Status Report")]
        Project_WorkflowStatusReport = 113,

        /// <summary>
        /// The file document deletion
        /// </summary>
        [Description("File/Document Deletion Report")]
        Project_FileDocumentDeletionReport = 114,

        /// <summary>
        /// The document lock
        /// </summary>
        [Description("Document Lock Report")]
        Project_DocumentLockReport = 115,

        /// <summary>
        /// The custom report
        /// </summary>
        [Description("Custom Static Report")]
        Static_CustomReport = 116,

        /// <summary>
        /// The record history
        /// </summary>
        [Description("Record History Report")]
        Project_RecordHistoryReport = 117,
    }
}
