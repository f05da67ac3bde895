/*
 * Settable criteria for forms report structure items, matched by item ID or by structure ID, plus
 * range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FormsReportStructureItemFilter : IFilterBase
    {
        public long FormsReportStructureItemID { get; set; }

        public long FormsReportStructureID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
