/*
 * Scope query criteria implementing IFilterBase. Active is an int, not a bool, so it can hold more
 * than two values, and it starts at 0 like the ID fields.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ScopeFilter : IFilterBase
    {
        #region Properties

        public long ScopeID { get; set; }
        public string ScopeName { get; set; }
        public long ScopeObjectType { get; set; }
        public int Active { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
