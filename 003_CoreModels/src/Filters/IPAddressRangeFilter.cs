/*
 * Settable criteria for IP address ranges: a range ID and start and end addresses held as plain
 * strings, which nothing in this class parses or checks, plus range start and length.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class IPAddressRangeFilter : IFilterBase
    {
        public long IPAddressRangeID { get; set; }

        public string StartIP { get; set; }
        
        public string EndIP { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
