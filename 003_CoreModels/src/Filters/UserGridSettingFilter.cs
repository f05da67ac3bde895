/*
 * Grid setting criteria by project ID, user ID, setting ID and the KeyGroup and PropertyKey texts,
 * implementing IFilterBase. Unset IDs are 0 and the key texts null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class UserGridSettingFilter : IFilterBase
    {
        #region Properties
        public long ProjectID { get; set; }
        public string KeyGroup { get; set; }
        public long UserGridSettingID { get; set; }
        public long UserID { get; set; }
        public string PropertyKey { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
        #endregion
    }
}
