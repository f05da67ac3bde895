/*
 * Carries lookup values for CAR records by file, CAR ID or enum status, plus range, sort and the
 * calling user.
 */
using Core.Models.Interfaces;
using Core.Models.Enums;

namespace Core.Models.Filters
{
    public class CARFilter : IFilterBase
    {
        public long FileID { get; set; }

        public long CARID { get; set; }

        public CARStatus Status { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
