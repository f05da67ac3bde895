/*
 * Describes a report definition linked to an eform and a project, with a status, a report type, a
 * publish state, audit user IDs and times, and a header count kept as text. The constructor sets
 * each of these to zero, an empty string, Unknown or a fixed default date.
 */
using System;
using Core.Models.Enums;
using static Core.Models.Enums.VisualReport;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class VisualReport : IModelBase
    {
        #region Properties
        public long VisualReportID { get; set; }
        public long EformID { get; set; }
        public long ProjectID { get; set; }
        public string Name { get; set; }
        public Status Status { get; set; }
        public ReportType Type { get; set; }
        public Published Published { get; set; }
        public DateTime DateCreated { get; set; }
        public long UserCreated { get; set; }
        public DateTime LastModifiedDate { get; set; }
        public long LastModifiedUser { get; set; }
        public string HeaderCount { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        #endregion Properties

        public VisualReport()
        {
            VisualReportID = 0;
            EformID = 0;
            ProjectID = 0;
            Name = string.Empty;
            // The left side names the property and the right side the type, and C# resolves the
            // right side to the type because the property and its type share a name.
            Status = Status.Unknown;
            Type = ReportType.Unknown;
            Published = Published.Unknown;
            DateCreated = new DateTime(1990, 01, 01);
            UserCreated = 0;
            LastModifiedDate = new DateTime(1990, 01, 01);
            LastModifiedUser = 0;
            HeaderCount = string.Empty;
        }
    }
}
