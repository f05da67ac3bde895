/*
 * Maps one field pair within a copy relationship. It links a field of the matched project to a
 * field of the parent project, along with the parent's related project ID. FileCopyRelationshipID
 * ties the row to its owning relationship.
 */
namespace Core.Models
{
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileCopyRelationshipMapping : IModelBase
    {
        public long FileCopyRelationshipMappingID { get; set; }

        public long FileCopyRelationshipID { get; set; }

        public long MatchProjectFieldID { get; set; }

        public long ParentProjectFieldID { get; set; }

        public long ParentRelatedProjectID { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Only the five IDs are set, all to zero. The shared string and collection properties stay
        /// null.
        /// </summary>
        public FileCopyRelationshipMapping()
        {
            this.FileCopyRelationshipID = 0;
            this.FileCopyRelationshipMappingID = 0;
            this.MatchProjectFieldID = 0;
            this.ParentProjectFieldID = 0;
            this.ParentRelatedProjectID = 0;
        }
    }
}
