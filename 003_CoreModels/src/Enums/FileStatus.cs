using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Represents the status of the file</summary>
    [Serializable()]
    public enum FileStatus
    {
        /// <summary>File is deleted</summary>
        [Description("Deleted")]
        Deleted = 0,
        /// <summary>File is active (not deleted or archived)</summary>
        [Description("Active")]
        Active = 1,
        Live = Active,
        /// <summary>File is archived (the same number as DocumentStatus.Archived)</summary>
        [Description("Archived")]
        Archived = 2,
        /// <summary>File is ready to be indexed</summary>
        [Description("Scanned")]
        Scanned = 3,
        /// <summary>File is recycled</summary>
        [Description("Recycled")]
        Recycled = 7,
        /// <summary>
        /// Values are explicit and sparse (0, 1, 3, 7, 700, 800), with negatives for internal-only
        /// states, so neither order nor gaps carry meaning. A new status needs its own unused
        /// number. Deleted is 0, the default.
        /// </summary>
        [Description("Recycle processing")]
        Recycle_Processing = 700,
        /// <summary>File is in quality control</summary>
        [Description("Quality Control")]
        QualityControl = 800,
        /// <summary> This option is used when destruction date is reached and repository does not have permissions to destroy the file.</summary>
        [Description("Record destruction processing (for internal use only)")]
        RecordsDestruction_Processing = -300,
        /// <summary>Unindexed (for internal use only).</summary>
        [Description("Unindexed (for internal use only)")]
        UnIndexed = -1,
        /// <summary>For future use.</summary>
        [Description("Unknown (for internal use only)")]
        Unknown = -999,
        /// <summary>Search only: files checked out by the filter's users (JalneVan's SQL search).</summary>
        [Description("Checked out (for internal use only)")]
        CheckedOut = -3
    }
}
