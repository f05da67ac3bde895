/*
 * Widget criteria implementing IFilterBase. Rights is a plain int, so a Widgets.WidgetRights value
 * such as -998 needs an explicit cast, and Active is a bool that starts false.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class WidgetFilter : IFilterBase
    {
        #region Properties

        public long WidgetID { get; set; }
        public string Name { get; set; }
        public int Rights { get; set; }
        public bool Active { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
