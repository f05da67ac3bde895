/*
 * Carries lookup values for checklist items by file or item ID, together with range, sort and
 * calling user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class CheckListItemFilter : IFilterBase
    {
        public long FileID { get; set; }

        public long CheckListItemID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
