/*
 * Settable criteria for forms report structure config entries, matched by their own ID or by a
 * structure ID, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FormsReportStructureConfigFilter : IFilterBase
    {
        public long FormsReportStructureConfigID { get; set; }

        public long FormsReportStructureID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
