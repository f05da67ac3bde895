/*
 * Holds two checklist models. ChecklistDef defines a check for a project by its CheckCode,
 * description and due settings, and ChecklistItem records, for one file, a CheckCode and when it
 * was completed. CheckCode, a plain string, is the only field they share besides the common model
 * members.
 */
using System;

namespace Core.Models {

    public class ChecklistDef :Interfaces.IModelBase {

        public long ProjectID { get; set; }

        public long ChecklistDefID { get; set; }

        public string CheckCode { get; set; }

        public string Description { get; set; }
        
        /// <summary>
        /// DueDays, DuePast and DueGroup are longs that start at 0; nothing here limits their
        /// range.
        /// </summary>
        public long DueDays { get; set; }

        public long DuePast { get; set; }

        public long DueGroup { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public ChecklistDef() {
            ProjectID = 0;
            ChecklistDefID = 0;
            CheckCode = string.Empty;
            Description = string.Empty;
            DueDays = 0;
            DuePast = 0;
            DueGroup = 0;
        }

    }
    public class ChecklistItem : Interfaces.IModelBase {

        public long FileID { get; set; }

        public long ChecklistItemID { get; set; }

        public string CheckCode { get; set; }

        public DateTime DateCompleted { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// DateCompleted starts at a fixed early date, not DateTime.MinValue, so even a fresh item
        /// carries a completion date.
        /// </summary>
        public ChecklistItem() {
            FileID = 0;
            ChecklistItemID = 0;
            CheckCode = string.Empty;
            DateCompleted = new DateTime(1990, 1, 1);
        }
    }
}
