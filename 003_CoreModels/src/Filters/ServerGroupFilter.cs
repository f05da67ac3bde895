/*
 * Server group criteria by ID, name, ServerGroupStatus and ServerGroupRunAt, implementing
 * IFilterBase. Unset enums hold their 0 values and Name holds null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ServerGroupFilter : IFilterBase
    {
        #region Properties

        public long ServerGroupID { get; set; }
        public string Name { get; set; }
        public Enums.ServerGroupStatus Status { get; set; }
        public Enums.ServerGroupRunAt RunAt { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
