/*
 * Ties a group to a field number within a project and holds the allowed index values for it in one
 * string.
 */
namespace Core.Models
{
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileSecurity : IModelBase
    {
        public long FileSecurityID { get; set; }

        public long ProjectID { get; set; }

        public long GroupID { get; set; }

        public long FieldNumber { get; set; }

        /// <summary>
        /// Indexes starts as an empty string, not null, so string operations on it do not throw on
        /// a new object.
        /// </summary>
        public string Indexes { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// The constructor zeroes the IDs and empties Indexes. The shared reference properties stay
        /// null.
        /// </summary>
        public FileSecurity()
        {
            this.FileSecurityID = 0;
            this.ProjectID = 0;
            this.GroupID = 0;
            this.FieldNumber = 0;
            this.Indexes = string.Empty;
        }
    }
}
