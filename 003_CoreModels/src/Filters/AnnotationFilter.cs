/*
 * Holds the values for looking up annotations by ID, document, user or page, plus the paging
 * range, sort text and calling user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class AnnotationFilter : IFilterBase
    {
        public long AnnotationID { get; set; }
        public long DocumentID { get; set; }
        public long UserID { get; set; }
        public long Page { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
