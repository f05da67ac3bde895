/*
 * Pairs a field in the parent project with a field in the matched project for one copy
 * relationship. The relationship is named by FileCopyRelationshipID.
 */
namespace Core.Models
{
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileCopyRelationshipMatch : IModelBase
    {
        public long FileCopyRelationshipMatchID { get; set; }

        public long FileCopyRelationshipID { get; set; }
        
        public long ParentProjectFieldID { get; set; }

        public long MatchProjectFieldID { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Every ID starts at zero. CustomSort and ExtendedProperties stay null because the
        /// constructor does not touch them.
        /// </summary>
        public FileCopyRelationshipMatch()
        {
            this.FileCopyRelationshipID = 0;
            this.FileCopyRelationshipMatchID = 0;
            this.ParentProjectFieldID = 0;
            this.MatchProjectFieldID = 0;
        }
    }
}
