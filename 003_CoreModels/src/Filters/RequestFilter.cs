/*
 * Settable criteria for requests, matched by request ID, project, file or user, plus range start
 * and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class RequestFilter : IFilterBase
    {
        public long RequestID { get; set; }

        public long ProjectID { get; set; }

        public long FileID { get; set; }

        public long UserID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
