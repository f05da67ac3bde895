/*
 * Carries lookup values for anonymous visits: visit ID string, email, password hash, type, file,
 * route path and status, plus range, sort and user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    /// <summary>
    /// Summary description for AnonVisitFilter.
    /// </summary>
    public class AnonVisitFilter : IFilterBase
    {
        /// <summary>
        /// Unlike most IDs in these filters, the visit ID is a string rather than a long.
        /// </summary>
        public string AnonVisitID { get; set; }

        public string Email { get; set; }

        public string HashPassword { get; set; }

        public long Type { get; set; }

        public long FileID { get; set; }

        public long RoutePathID { get; set; }

        public long Status { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
