/*
 * Settable criteria for file labels, matched by file ID or by the label entry's own ID, plus range
 * start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FileLabelFilter : IFilterBase
    {
        public long FileID { get; set; }

        public long FileLabelID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
