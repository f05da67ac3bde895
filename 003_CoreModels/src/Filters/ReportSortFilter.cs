/*
 * Settable criteria for report sort entries, matched by report ID or by the sort entry's own ID,
 * plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ReportSortFilter : IFilterBase
    {
        public long ReportID { get; set; }

        public long ReportSortID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
