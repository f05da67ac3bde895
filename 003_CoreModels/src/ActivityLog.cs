/*
 * Holds one activity-log entry as a plain property bag with no constructor, so its strings and
 * ExtendedProperties start null, Date starts at DateTime.MinValue and the enum properties start at
 * their zero value.
 */
using System;

namespace Core.Models {

    public class ActivityLog :Interfaces.IModelBase {

        public long ActivityID { get; set; }

        public Object Data { get; set; }

        public Enums.ActivityType Type { get; set; }

        public DateTime Date { get; set; }

        public string User { get; set; }

        public string DocumentName { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

    }
}
