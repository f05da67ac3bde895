/*
 * Stamp criteria implementing IFilterBase. IncludeGlobal and PopulateBinary are set false
 * explicitly, matching the bool default, and StampID and UserID start at 0.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class StampFilter : IFilterBase
    {
        #region Properties

        public long StampID { get; set; }
        public long UserID { get; set; }
        public bool IncludeGlobal { get; set; } = false;
        public bool PopulateBinary { get; set; } = false;
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
