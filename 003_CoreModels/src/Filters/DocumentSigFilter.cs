using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    /// <summary>
    /// Search criteria for document signatures; the envelope ID ties an entry to a DocuSign
    /// envelope.
    /// </summary>
    public class DocumentSigFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public long DocumentSigID { get; set; }

        public DocumentSigStatus Status { get; set; }

        /// <summary>
        /// When false, the binary content need not be loaded with each result.
        /// </summary>
        public bool PopulateBinary { get; set; }

        public string DocuSignEnvelopeID { get; set; }

        /// <summary>
        /// Gets or sets the type of the document sig.
        /// </summary>
        public DocumentSigType Type { get; set; }

        /// <summary>
        /// Gets or sets the signature status.
        /// </summary>
        public DocumentSigSignatureStatus SignatureStatus { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
