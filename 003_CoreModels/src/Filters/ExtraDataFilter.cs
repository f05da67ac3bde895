/*
 * Settable criteria for extra data entries, matched by file ID or by the entry's own ID, plus
 * range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ExtraDataFilter : IFilterBase
    {
        public long FileID { get; set; }

        public long ExtraDataID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
