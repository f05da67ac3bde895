/*
 * Records one comment on a file: the file and comment IDs, the author's ID and display name, the
 * comment date and the text. It also carries the same sync, sort and extended-property properties
 * as the other models. The constructor sets only the comment's own data.
 */
namespace Core.Models
{
    using System;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileComment : IModelBase
    {
        public long FileID { get; set; }

        public long FileCommentID { get; set; }

        public string UserDisplayName { get; set; }

        public long UserID { get; set; }

        public DateTime CommentDate { get; set; }

        public string CommentText { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Only the comment fields get defaults here. CustomSort and ExtendedProperties stay null,
        /// SyncFlag and ViewerContext take their enum's zero value, and ObjectType is 0.
        /// </summary>
        public FileComment()
        {
            this.FileID = 0;
            this.FileCommentID = 0;
            this.UserDisplayName = string.Empty;
            this.UserID = 0;
            this.CommentDate = new DateTime(1990, 1, 1);
            this.CommentText = string.Empty;
        }
    }
}
