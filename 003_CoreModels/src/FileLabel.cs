/*
 * Records one label print for a file: which file, which user and when, plus the shared sync and
 * sort properties.
 */
namespace Core.Models
{
    using System;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileLabel : IModelBase
    {
        public long FileID { get; set; }

        public long FileLabelID { get; set; }

        public long UserID { get; set; }

        public DateTime DatePrinted { get; set; }

        public string CustomSort { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public ViewerContextType ViewerContext { get; set; }

        public FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// DatePrinted starts at the fixed early date used across these models. The unset reference
        /// properties stay null.
        /// </summary>
        public FileLabel()
        {
            this.FileID = 0;
            this.FileLabelID = 0;
            this.UserID = 0;
            this.DatePrinted = new DateTime(1990, 1, 1);
        }
    }
}
