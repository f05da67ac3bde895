/*
 * Carries lookup values for checklist definitions by project or definition ID, with the usual
 * range, sort and user fields.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ChecklistDefFilter : IFilterBase
    {
        public long ProjectID { get; set; }
        public long ChecklistDefID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
