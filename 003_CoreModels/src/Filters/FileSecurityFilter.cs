/*
 * Settable criteria for file security entries: the entry ID, project, group and field number, plus
 * range start and length, sort text and LoggedInUser; unlike FieldSecurityFilter it has no
 * AccessRights.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FileSecurityFilter : IFilterBase
    {
        public long FileSecurityID { get; set; }

        public long ProjectID { get; set; }

        public long GroupID { get; set; }

        public long FieldNumber { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
