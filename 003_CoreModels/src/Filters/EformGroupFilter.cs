/*
 * Settable criteria that pair an eform with a group, with the pairing's own ID, a parent eform ID
 * and a long priority, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformGroupFilter : IFilterBase
    {
        public long EformID { get; set; }

        public long GroupID { get; set; }

        public long EformGroupID { get; set; }

        public long ParentEformID { get; set; }

        public long Priority { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
