/*
 * Security header query criteria by ID, name, value and SecurityHeaderType, implementing
 * IFilterBase. Unset strings are null and Type holds its enum's 0 value.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class SecurityHeaderFilter : IFilterBase
    {
        #region Properties

        public long SecurityHeaderID { get; set; }
        public string Name { get; set; }
        public string Value { get; set; }
        public Enums.SecurityHeaderType Type { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
