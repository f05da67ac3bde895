/*
 * Levels of locking a project allows, numbered 0 to 3, each with a Description label.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary> Define the locking abilities of the project</summary>
    [Serializable()]
    public enum LockingRights
    {
        /// <summary>
        /// Zero, so an unset value reads as no locking.
        /// </summary>
        [Description("No Locking Rights")]
        NoLock = 0,
        [Description("Partial Document Locking")]
        PartialDocumentLock = 1,
        [Description("Full Document Locking")]
        FullDocumentLock = 2,
        [Description("File Locking")]
        FileLock = 3
    };
}
