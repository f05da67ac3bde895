/*
 * Settable criteria for monitors; apart from the shared range, sort and LoggedInUser fields, the
 * only criterion is a monitor ID.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class MonitorFilter : IFilterBase
    {
        public long MonitorID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
