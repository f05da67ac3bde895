/*
 * Carries lookup values for dashboards by ID, name, owner user or global flag, plus range, sort
 * and calling user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class DashboardFilter : IFilterBase
    {
        public long DashboardID { get; set; }

        public string Name { get; set; }

        public long UserID { get; set; }

        /// <summary>
        /// IsGlobal is a long, not a bool.
        /// </summary>
        public long IsGlobal { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
