/*
 * Describes one box in a project: its status, name and alternate name, location, FileBegin and
 * FileEnd strings, year, check-out and check-in times, destruction date, who entered it and when,
 * comments, and the files it holds.
 */
using System;

namespace Core.Models {

    public class Box :Interfaces.IModelBase {

        public long ProjectID { get; set; }

        public long BoxID { get; set; }

        public Enums.BoxStatus Status { get; set; }

        public string Name { get; set; }

        public string NameAlt { get; set; }

        public string Location { get; set; }

        /// <summary>
        /// FileBegin and FileEnd are plain strings; nothing here checks that one sorts before the
        /// other.
        /// </summary>
        public string FileBegin { get; set; }

        public string FileEnd { get; set; }

        public int Year { get; set; }

        public DateTime CheckedOut { get; set; }

        public DateTime CheckedIn { get; set; }

        public DateTime Destruction { get; set; }

        public DateTime Entered { get; set; }

        public long EnteredBy { get; set; }

        public string Comments { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        public System.Collections.Generic.List< File> Files { get; set; }

        /// <summary>
        /// Status starts as Unknown and Year as 0, and all four dates start at a fixed early date
        /// rather than DateTime.MinValue; Files starts as an empty list.
        /// </summary>
        public Box() {
            ProjectID = 0;
            BoxID = 0;
            Status = Enums.BoxStatus.Unknown;
            Name = string.Empty;
            NameAlt = string.Empty;
            Location = string.Empty;
            FileBegin = string.Empty;
            FileEnd = string.Empty;
            Year = 0;
            CheckedOut = new DateTime(1990, 1, 1);
            CheckedIn = new DateTime(1990, 1, 1);
            Destruction = new DateTime(1990, 1, 1);
            Entered = new DateTime(1990, 1, 1);
            EnteredBy = 0;
            Comments = string.Empty;
            Files= new System.Collections.Generic.List< File>();
        }

    }
}
