using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    /// <summary>
    /// Field-update query criteria by update ID and step ID, implementing IFilterBase. Unset IDs
    /// read 0 and Sort reads null.
    /// </summary>
    public class RouteStepFieldUpdateFilter : IFilterBase
    {
        #region Properties

        public long RouteStepFieldUpdateID { get; set; }
        public long RouteStepID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
