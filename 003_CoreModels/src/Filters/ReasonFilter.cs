/*
 * Settable criteria for reasons, matched by project ID or reason ID, plus range start and length,
 * sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ReasonFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long ReasonID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
