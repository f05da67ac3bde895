/*
 * Settable criteria for labels, matched by project, label ID or label name, plus range start and
 * length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class LabelFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long LabelID { get; set; }

        public string LabelName { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
