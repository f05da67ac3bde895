/*
 * Holds one external share of a document: a token string, the share and expiration dates, the
 * sharing UserID, an Int32 Status, the FileID and SecurityUser. The constructor zeroes every
 * number, empties the token and sets both dates to 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class ExternalDocument : IModelBase
	{
		public Int64 ExternalDocID { get; set; }
		public Int64 DocumentID { get; set; }
		public String ExternalToken { get; set; }
		public DateTime ExpirationDate { get; set; }
		public DateTime DateShared { get; set; }
		public Int64 UserID { get; set; }
		/// <summary>
		/// Status is a bare Int32 with no enum type, and it starts at 0.
		/// </summary>
		public Int32 Status { get; set; }
		public Int64 FileID { get; set; }
		public Int64 SecurityUser { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public ExternalDocument()
			: base()
		{
			this.ExternalDocID = 0;
			this.DocumentID = 0;
			this.ExternalToken = String.Empty;
			// ExpirationDate starts at 1 January 1990, which lies in the past, so comparing it
			// with the current date finds a new instance already past its expiration.
			this.ExpirationDate = new DateTime(1990, 1, 1);
			this.DateShared = new DateTime(1990, 1, 1);
			this.UserID = 0;
			this.Status = 0;
			this.FileID = 0;
			this.SecurityUser = 0;
		}
	}
}
