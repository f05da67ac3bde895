/*
 * Carries lookup values for anonymous form history records by ID, visit, eform, status or
 * document, along with paging range, sort and user.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class AnonFormHistFilter : IFilterBase
    {
        public long AnonFormHistID { get; set; }
        /// <summary>
        /// The visit ID is a string here, as in AnonVisitFilter, not a number.
        /// </summary>
        public string AnonVisitID { get; set; }
        public long EformID { get; set; }
        public long Status { get; set; }
        public long DocumentID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }
    }
}
