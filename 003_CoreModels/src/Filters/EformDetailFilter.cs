/*
 * Settable criteria for eform detail entries, matched by document ID, detail ID, a field name and
 * value pair, and a long Row, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformDetailFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long EformDetailID { get; set; }

        public string FieldName { get; set; }

        public string FieldValue { get; set; }

        public long Row { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
