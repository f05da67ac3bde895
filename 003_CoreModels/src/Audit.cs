/*
 * Describes one audit of a project by a user on a given date, and holds the files it covers in a
 * list that starts empty.
 */
using System;

namespace Core.Models {

    public class Audit :Interfaces.IModelBase {

        public long ProjectID { get; set; }

        public long AuditID { get; set; }

        public DateTime AuditDate { get; set; }

        public long UserID { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public System.Collections.Generic.List< File> Files { get; set; }

        /// <summary>
        /// AuditID and ProjectID start at 0, and AuditDate starts at a fixed early date rather than
        /// DateTime.MinValue.
        /// </summary>
        public Audit()
        {
            AuditID = 0;
            ProjectID = 0;
            AuditDate = new DateTime(1990, 1, 1);
            UserID = 0;
            Files = new System.Collections.Generic.List< File>();
        }

    }
}
