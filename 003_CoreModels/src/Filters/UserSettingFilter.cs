/*
 * User setting criteria by setting ID, user ID and PropertyKey, implementing IFilterBase. Unset
 * IDs are 0 and texts null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class UserSettingFilter : IFilterBase
    {
        #region Properties
        public long UserSettingID { get; set; }
        public long UserID { get; set; }
        public string PropertyKey { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
        #endregion
    }
}
