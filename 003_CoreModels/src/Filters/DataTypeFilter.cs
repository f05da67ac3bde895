/*
 * Carries lookup values for data types by ID or name, plus the paging range, sort text and calling
 * user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class DataTypeFilter : IFilterBase
    {
        public long DataTypeID { get; set; }

        public string Name { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
