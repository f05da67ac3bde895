/*
 * Carries only the range start and length, the sort text and the logged-in user, with no criteria
 * of its own.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class SettingFilter : IFilterBase
    {
        #region Properties

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
