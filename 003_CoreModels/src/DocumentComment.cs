/*
 * Holds one comment on a document, linked by DocumentID, with the commenting user's ID and display
 * name, the comment text and the comment date. The constructor zeroes both IDs and UserID, empties
 * the strings and sets CommentDate to 1 January 1990; the shared members keep their type defaults.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DocumentComment : IModelBase
	{
		public Int64 DocumentID { get; set; }
		public Int64 DocumentCommentID { get; set; }
		public String UserDisplayName { get; set; }
		public Int64 UserID { get; set; }
		public DateTime CommentDate { get; set; }
		public String CommentText { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }


		public DocumentComment()
			: base()
		{
			this.DocumentID = 0;
			this.DocumentCommentID = 0;
			this.UserDisplayName = String.Empty;
			this.UserID = 0;
			this.CommentDate = new DateTime(1990, 1, 1);
			this.CommentText = String.Empty;

		}
	}
}
