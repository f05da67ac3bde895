/*
 * Settable criteria for eform data entries: a document ID, the entry's own ID, or a field name and
 * value pair, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformDataFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long EformDataID { get; set; }

        public string FieldName { get; set; }

        public string FieldValue { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
