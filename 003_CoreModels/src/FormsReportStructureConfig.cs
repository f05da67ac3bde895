/*
 * Configures how one report object is shown for a report structure, and optionally for one of its
 * items. It holds order, object type, chart type, title and whether to show values as percentages.
 */
namespace Core.Models
{
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FormsReportStructureConfig : IModelBase
    {
        public long FormsReportStructureConfigID { get; set; }

        /// <summary>
        /// Order, object type and chart type are plain ints with no enum, and all start at 0.
        /// </summary>
        public int ReportObjectOrder { get; set; }

        public int ReportObjectType { get; set; }

        public int ReportChartType { get; set; }

        public string ReportObjectTitle { get; set; }

        public long FormsReportStructureID { get; set; }

        /// <summary>
        /// The item ID starts at 0 when the config is not tied to a specific item.
        /// </summary>
        public long FormsReportStructureItemID { get; set; }

        public bool ShowAsPercent { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Every value gets a zero, empty or false default. The shared reference properties stay
        /// null.
        /// </summary>
        public FormsReportStructureConfig()
        {
            this.FormsReportStructureConfigID = 0;
            this.ReportObjectOrder = 0;
            this.ReportObjectType = 0;
            this.ReportChartType = 0;
            this.ReportObjectTitle = string.Empty;
            this.FormsReportStructureID = 0;
            this.FormsReportStructureItemID = 0;
            this.ShowAsPercent = false;
        }
    }
}
