/*
 * Carries lookup values for anonymous form history status entries by ID or status text, with the
 * shared range, sort and user fields.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class AnonFormHistStatusFilter : IFilterBase
    {
        public long AnonFormHistStatusID { get; set; }
        public string StatusText { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
