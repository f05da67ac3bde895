/*
 * Carries lookup values for storage boxes by project, file, ID, name, alternate name, location,
 * comments, year or status, plus range, sort and user.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class BoxFilter : IFilterBase
    {
        public long ProjectID { get; set; }
        public long FileID { get; set; }

        public long BoxID { get; set; }

        public string BoxName { get; set; }

        public string NameAlt { get; set; }

        public string Location { get; set; }

        public string Comments { get; set; }

        /// <summary>
        /// Year is a plain int, so left unset it is 0.
        /// </summary>
        public int Year { get; set; }

        public Core.Models.Enums.BoxStatus Status { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
