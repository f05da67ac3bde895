/*
 * Links a document to a parent document through DocumentID and ParentDocumentID, with a
 * description, the acting UserID and a RelDate. A new instance has every ID zero and an empty
 * description, and its RelDate is 1 January 1990; the shared members keep their type defaults.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DocumentRel : IModelBase
	{
		public Int64 DocumentID { get; set; }
		public Int64 DocumentRelID { get; set; }
		public Int64 ParentDocumentID { get; set; }
		public String Description { get; set; }
		public Int64 UserID { get; set; }
		public DateTime RelDate { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public DocumentRel()
			: base()
		{
			this.DocumentID = 0;
			this.DocumentRelID = 0;
			this.ParentDocumentID = 0;
			this.Description = String.Empty;
			this.UserID = 0;
			this.RelDate = new DateTime(1990, 1, 1);
		}
	}
}
