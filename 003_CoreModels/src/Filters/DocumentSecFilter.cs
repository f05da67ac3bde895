/*
 * Settable criteria for DocumentSec records: the document ID, the record's own ID and a status,
 * plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class DocumentSecFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long DocumentSecID { get; set; }

        public DocumentSecStatus Status { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
