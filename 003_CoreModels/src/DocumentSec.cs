/*
 * Holds one status entry for a document: a DocumentSecStatus, the UserID and a SecDate. A new
 * instance starts Active, with zero IDs and a SecDate of 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DocumentSec : IModelBase
	{
		public Int64 DocumentID { get; set; }
		public Int64 DocumentSecID { get; set; }
		public DocumentSecStatus Status { get; set; }

		public Int64 UserID { get; set; }
		public DateTime SecDate { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public DocumentSec()
			: base()
		{
			this.DocumentID = 0;
			this.DocumentSecID = 0;
			// Status is set to Active explicitly, so a new entry does not take whichever enum
			// member has the value zero.
			this.Status = DocumentSecStatus.Active;
			this.UserID = 0;
			this.SecDate = new DateTime(1990, 1, 1);
		}
	}
}
