/*
 * Holds the link between a field and a project link as two numeric IDs, alongside the sync flag,
 * viewer context, custom sort and extended-property properties that recur across these models.
 */
namespace Core.Models
{
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FieldProjectLink : IModelBase
    {
        public long FieldID { get; set; }

        public long ProjectLinkID { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Only the two IDs are set, so CustomSort and ExtendedProperties start as null.
        /// </summary>
        public FieldProjectLink()
        {
            this.FieldID = 0;
            this.ProjectLinkID = 0;
        }
    }
}
