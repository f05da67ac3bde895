/*
 * Describes one question of an eform for reporting: its text, control type and dates. It owns two
 * lists: the items, which are the controls and values under the question, and the configs, which
 * say how each report object is drawn. Both children point back through FormsReportStructureID.
 */
namespace Core.Models
{
    using System;
    using System.Collections.Generic;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FormsReportStructure : IModelBase
    {
        public long FormsReportStructureID { get; set; }

        public long EformID { get; set; }

        public string Question { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime ModifiedDate { get; set; }

        public FormsReportStructureControlType Type { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Both child lists are created empty in the constructor, so they can be enumerated at
        /// once.
        /// </summary>
        public List<FormsReportStructureItem> FormsReportStructureItems { get; set; }

        public List<FormsReportStructureConfig> FormsReportStructureConfigs { get; set; }

        /// <summary>
        /// Type starts at Unknown and both dates at the fixed early date. CustomSort and
        /// ExtendedProperties are left null.
        /// </summary>
        public FormsReportStructure()
        {
            this.FormsReportStructureID = 0;
            this.EformID = 0;
            this.Question = string.Empty;
            this.CreatedDate = new DateTime(1990, 1, 1);
            this.ModifiedDate = new DateTime(1990, 1, 1);
            this.Type = FormsReportStructureControlType.Unknown;
            this.FormsReportStructureItems = new List<FormsReportStructureItem>();
            this.FormsReportStructureConfigs = new List<FormsReportStructureConfig>();
        }
    }
}
