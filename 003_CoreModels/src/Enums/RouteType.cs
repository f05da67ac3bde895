/*
 * Route kinds with display labels. The values 0 to 19 are concrete kinds in a run with no gaps.
 * The two members at -999 and -998 are labelled for internal use and sit far below that run, so
 * they never collide with a stored kind. Unknown is 2, not 0, so an unset value reads as Regular.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RouteType
    {
        /// <summary>
        /// Enum.GetValues orders by unsigned value, so these two negative members come after
        /// WorkflowSummaryEmails, not first.
        /// </summary>
        [Description("All Routable (for internal use only)")]
        AllRoutable = -999,
        [Description("All Automation (for internal use only)")]
        AllAutomation = -998,

        [Description("Regular")]
        Regular = 0,
        [Description("Ad-hoc")]
        AdHoc = 1,
        [Description("Unknown")]
        Unknown = 2,
        [Description("Process")]
        Process = 3,
        [Description("Published Process")]
        PublishedProcess = 4,
        [Description("Global Search")]
        GlobalSearch = 5,
        [Description("Renditions")]
        Renditions = 6,
        [Description("Auto-Index")]
        AutoIndex = 7,
        [Description("Exchange Import")]
        ExchangeImport = 8,
        [Description("Folder Import")]
        FolderImport = 9,
        [Description("Social Media")]
        SocialMedia = 10,
        [Description("Active Directory")]
        ActiveDirectory = 11, 
        [Description("Auto-OCR")]
        AutoOCR = 12,
        [Description("Site-OCR")]
        SiteOCR = 13,
        [Description("Recycle Bin Cleaner")]
        RecycleBinCleaner = 14,
        [Description("Auto Report")]
        AutoReport = 15,
        [Description("Scheduled Workflow")]
        ScheduledWorkflow = 16,
        [Description("Records Declaration")]
        RecordsDeclaration = 17,
        [Description("Records Destruction")]
        RecordsDestruction = 18,
        [Description("Workflow Summary Emails")]
        WorkflowSummaryEmails = 19,
    }
}
