/*
 * Describes one archive of a project's documents: who archived it and who took it offline, where
 * it is kept offline, and when it was last updated and synced.
 */
using System;

namespace Core.Models {

    public class Archive :Interfaces.IModelBase {

        public long ArchiveID { get; set; }

        public long ProjectID { get; set; }

        public string Name { get; set; }

        public DateTime ArchiveDate { get; set; }

        public string ArchiveUser { get; set; }

        public DateTime OfflineDate { get; set; }

        public string OfflineUser { get; set; }

        /// <summary>
        /// NumDocs is a separate count; nothing here keeps it equal to Documents.Count, and both
        /// start at zero.
        /// </summary>
        public long NumDocs { get; set; }

        public DateTime LastUpdate { get; set; }

        public DateTime SyncDate { get; set; }

        public string OfflineLocation { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public System.Collections.Generic.List<Document> Documents { get; set; }

        /// <summary>
        /// ArchiveID is left at 0, and the four dates get a fixed early date instead of
        /// DateTime.MinValue.
        /// </summary>
        public Archive() {
            ProjectID = 0;
            Name = string.Empty;
            ArchiveDate = new DateTime(1990, 1, 1);
            ArchiveUser = string.Empty;
            OfflineDate = new DateTime(1990, 1, 1);
            OfflineUser = string.Empty;
            NumDocs = 0;
            LastUpdate = new DateTime(1990, 1, 1);
            SyncDate = new DateTime(1990, 1, 1);
            OfflineLocation = string.Empty;
            Documents = new System.Collections.Generic.List<Document>();
        }

    }
}
