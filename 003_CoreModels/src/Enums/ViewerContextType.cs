/*
 * Numbers the contexts a viewer runs in, with Description text on most members for display.
 * Unknown (-999) and None (0) sit apart from the real contexts; None is the value an unset field
 * holds.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ViewerContextType
    {
        [Description("Unknown (for internal use only)")]
        Unknown = -999,

        [Description("None")]
        None = 0,

        [Description(@"Viewer")]
        Viewer = 1,

        [Description(@"Admin Viewer")]
        AdminViewer = 2,

        [Description(@"Scan Viewer")]
        ScanViewer = 3,

        [Description(@"Report Viewer")]
        ReportViewer = 4,

        [Description(@"Portal")]
        Portal = 5,

        // Further contexts the callers (JalneVan) set and test; no stored value uses these numbers.
        Web = 6,
        /// <summary>
        /// Web through SingleFileIndexingPage carry no Description attribute.
        /// </summary>
        Export = 7,
        Batch = 8,
        Security = 9,
        Internal = 10,
        DynamicTableContent = 11,
        SingleFileIndexingPage = 12,

        [Description(@"Custom Viewer")]
        CustomViewer = 999,
    }
}
