/*
 * Describes one batch of documents in a project: the user who entered it and when, its name and
 * status text, and its document count, with the documents themselves in a list that starts empty.
 */
using System;
using System.Collections.Generic;

namespace Core.Models {

    public class Batch : Interfaces.IModelBase {

        public long BatchID { get; set; }

        public long ProjectID { get; set; }

        public DateTime BatchDate { get; set; }

        public string BatchName { get; set; }

        public long UserID { get; set; }

        /// <summary>
        /// NumDocs is stored apart from Documents and is not updated when documents are added to
        /// the list.
        /// </summary>
        public long NumDocs { get; set; }

        public string UserName { get; set; }

        public string Status { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public List<Document> Documents { get; set; }

        /// <summary>
        /// BatchID starts at 0, and BatchDate starts at a fixed early date rather than
        /// DateTime.MinValue.
        /// </summary>
        public Batch() {
            BatchID = 0;
            ProjectID = 0;
            BatchDate = new DateTime(1990, 1, 1);
            BatchName = string.Empty;
            UserID = 0;
            NumDocs = 0;
            UserName = string.Empty;
            Status = string.Empty;
            Documents = new List<Document>();
        }
    }
}
