/*
 * Settable criteria for password entries, matched by password ID or user ID, plus range start and
 * length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class PasswordFilter : IFilterBase
    {
        public long PasswordID { get; set; }

        public long UserID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
