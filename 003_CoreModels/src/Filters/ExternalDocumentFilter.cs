/*
 * Settable criteria for external document records: their own ID, a document, user and file ID, a
 * long SecurityUser and a string token, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ExternalDocumentFilter : IFilterBase
    {
        public long ExternalDocumentID { get; set; }

        public long DocumentID { get; set; }

        public long UserID { get; set; }

        public long FileID { get; set; }

        public long SecurityUser { get; set; }

        public string Token { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
