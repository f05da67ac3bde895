/*
 * Describes a subdivider entry tied to a file and a document, carrying separator and divider
 * names, field data in one string, a document number, a page count, names, two dates and a lock
 * owner ID. The constructor sets each of these to zero, empty or a fixed default date. It leaves
 * Documents and the shared CustomSort-to-ObjectType block unassigned.
 */
using System;
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class SubDivider : IModelBase
    {
        // SubDivider
        public long SubDividerID { get; set; }
        public long FileID { get; set; }
        public long DocumentID { get; set; }
        public string Separator { get; set; }
        public string Divider { get; set; }
        public DateTime SubDividerDateCreated { get; set; }
        /// <summary>
        /// All field data travels in this one string, and this class imposes no format on it, so
        /// its layout is set by whatever code writes it.
        /// </summary>
        public string Fields { get; set; }
        public long DocumentNumber { get; set; }
        public long Pages { get; set; }
        public string SubDividerName { get; set; }
        public string DocumentName { get; set; }
        public DateTime DocumentDate { get; set; }
        public long LockedBy { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        /// <summary>
        /// Null until assigned, because the constructor does not create this list, so callers must
        /// check or create it before adding documents.
        /// </summary>
        public List<Document> Documents { get; set; }

        public SubDivider()
        {
            SubDividerID = 0;
            FileID = 0;
            DocumentID = 0;
            Separator = string.Empty;
            Divider = string.Empty;
            SubDividerDateCreated = new DateTime(1990, 01, 01);
            Fields = string.Empty;
            DocumentNumber = 0;
            Pages = 0;
            SubDividerName = string.Empty;
            DocumentName = string.Empty;
            DocumentDate = new DateTime(1990, 01, 01);
            LockedBy = 0;
        }
    }
}
