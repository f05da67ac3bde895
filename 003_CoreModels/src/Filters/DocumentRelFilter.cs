/*
 * Carries lookup values for document relations by document or relation ID, with range, sort and
 * the calling user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class DocumentRelFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long DocumentRelID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
