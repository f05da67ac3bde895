/*
 * Carries lookup values for anonymous visit statuses by ID or text; the class is internal, so only
 * its own assembly can use it.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    internal class AnonVisitStatusFilter : IFilterBase
    {
        public long AnonVisitStatusID { get; set; }
        public string StatusText { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
