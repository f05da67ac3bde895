/*
 * Settable criteria for field security entries: the entry ID, project, group, field number and a
 * long AccessRights value, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FieldSecurityFilter : IFilterBase
    {
        public long FieldSecurityID { get; set; }

        public long ProjectID { get; set; }

        public long GroupID { get; set; }

        public long FieldNumber { get; set; }

        public long AccessRights { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
