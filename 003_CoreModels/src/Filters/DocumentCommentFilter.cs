/*
 * Carries lookup values for document comments by document or comment ID, plus range, sort and
 * calling user.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using System.Web;

namespace Core.Models.Filters
{
    public class DocumentCommentFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long DocumentCommentID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
