/*
 * Defines a copy relationship between a project and a matched project. It owns two child lists:
 * matches, which pair fields between the two projects, and mappings, which tie fields to a parent
 * related project. Each child carries a FileCopyRelationshipID naming this parent, and the
 * constructor starts both lists empty and the status at Active.
 */
namespace Core.Models
{
    using System.Collections.Generic;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileCopyRelationship : IModelBase
    {
        public long FileCopyRelationshipID { get; set; }

        public long ProjectID { get; set; }

        public string Name { get; set; }

        public long MatchedProjectID { get; set; }

        /// <summary>
        /// This is stored as an int rather than a bool, so code reading it should not assume only 0
        /// and 1.
        /// </summary>
        public int CopyRelatedFiles { get; set; }

        public int RelationshipType { get; set; }

        public FileCopyRelationshipStatus Status { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public List<FileCopyRelationshipMatch> FileCopyRelationshipMatches { get; set; }

        public List<FileCopyRelationshipMapping> FileCopyRelationshipMappings { get; set; }

        /// <summary>
        /// The two child lists are created empty so callers can add to them at once. CustomSort and
        /// ExtendedProperties are not set and stay null.
        /// </summary>
        public FileCopyRelationship()
        {
            this.FileCopyRelationshipID = 0;
            this.ProjectID = 0;
            this.Name = string.Empty;
            this.MatchedProjectID = 0;
            this.CopyRelatedFiles = 0;
            this.RelationshipType = 0;
            this.Status = FileCopyRelationshipStatus.Active;
            this.FileCopyRelationshipMatches = new List<FileCopyRelationshipMatch>();
            this.FileCopyRelationshipMappings = new List<FileCopyRelationshipMapping>();
        }
    }
}
