/*
 * Carries lookup values for document locations by project or location ID, with the shared range,
 * sort and user fields.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class DocLocationFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long DocLocationID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }

    }
}
