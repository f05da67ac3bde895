/*
 * Settable criteria for report parameters, matched by report ID, parameter ID or name, plus range
 * start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ReportParmFilter : IFilterBase
    {

        public long ReportID { get; set; }

        public long ReportParmID { get; set; }

        public string Name { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
