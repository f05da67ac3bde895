/*
 * Holds one control belonging to a report structure: its text, ID, name, value and dates.
 * FormsReportStructureID links it to its parent question.
 */
namespace Core.Models
{
    using System;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FormsReportStructureItem : IModelBase
    {
        public long FormsReportStructureItemID { get; set; }

        public long FormsReportStructureID { get; set; }

        public string ControlText { get; set; }

        /// <summary>
        /// ControlID is a string, unlike the numeric ID properties, so it is compared as text.
        /// </summary>
        public string ControlID { get; set; }

        public string ControlName { get; set; }

        public string ControlValue { get; set; }

        public DateTime CreatedDate { get; set; }

        public DateTime ModifiedDate { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// The four control strings start empty rather than null, and both dates start at the fixed
        /// early date. CustomSort and ExtendedProperties stay null.
        /// </summary>
        public FormsReportStructureItem()
        {
            this.FormsReportStructureItemID = 0;
            this.FormsReportStructureID = 0;
            this.ControlText = string.Empty;
            this.ControlID = string.Empty;
            this.ControlName = string.Empty;
            this.ControlValue = string.Empty;
            this.CreatedDate = new DateTime(1990, 1, 1);
            this.ModifiedDate = new DateTime(1990, 1, 1);
        }
    }
}
