/*
 * Holds one signature record for a document: its status, the signing user, a second user with date
 * (DelUserID, DelUserName, DelDate), the sign date, comments, the SigPad kind, an envelope ID
 * string and raw BinaryData. The constructor sets Status to Unknown and SigPad to NoSigPad,
 * empties the strings, zeroes the IDs, clears IsSignDelete and sets both dates to 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DocumentSig : IModelBase
	{
		public Int64 DocumentSigID { get; set; }
		public Int64 DocumentID { get; set; }
		public String DocuSignEnvelopeID { get; set; }
		public DocumentSigStatus Status { get; set; }
		public Int64 UserID { get; set; }
		public String UserName { get; set; }
		public Int64 DelUserID { get; set; }
		public String DelUserName { get; set; }
		public DateTime DelDate { get; set; }
		public DateTime SignDate { get; set; }
		public String Comments { get; set; }
		public DocumentSigPad SigPad { get; set; }
		/// <summary>
		/// BinaryData starts null, not as an empty array, so code reading it must check for null
		/// before it takes Length or copies bytes.
		/// </summary>
		public Byte[] BinaryData { get; set; }
        public Boolean IsSignDelete { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }
		/// <summary>
		/// The shared members CustomSort, SyncFlag, ViewerContext, ExtendedProperties, TotalCount
		/// and ObjectType are not set here and keep their type defaults.
		/// </summary>
		public DocumentSig()
			: base()
		{
			this.DocumentSigID = 0;
			this.DocumentID = 0;
			this.DocuSignEnvelopeID = String.Empty;
			this.Status = DocumentSigStatus.Unknown;
			this.UserID = 0;
			this.UserName = String.Empty;
			this.DelUserID = 0;
			this.DelUserName = String.Empty;
			this.DelDate = new DateTime(1990, 1, 1);
			this.SignDate = new DateTime(1990, 1, 1);
			this.Comments = String.Empty;
			this.SigPad = DocumentSigPad.NoSigPad;
            this.IsSignDelete = false;
			this.BinaryData = null;
		}
	}
}
