/*
 * Carries lookup values for anonymous form data entries, selected by their own ID, parent history
 * ID, or key and value text, with range and sort.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class AnonFormDataFilter : IFilterBase
    {
        public long AnonFormDataID { get; set; }
        public long AnonFormHistID { get; set; }
        public string Key { get; set; }
        public string Value { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
