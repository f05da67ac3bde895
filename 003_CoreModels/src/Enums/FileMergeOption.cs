using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Indicates how imported files should be saved on the system</summary>
    [Serializable()]
    public enum FileMergeOption
    {
        /// <summary>
        /// Do not cast to FileSaveStyle by number. Key field merge is 1 here, but 1 is NewFile
        /// there.
        /// </summary>
        [Description("Merge uploaded Files based on All Indexes")]
        MergeBasedOnAllIndexField = 0,
        [Description("Merge uploaded Files based on Key Field")]
        MergeBasedOnKeyField = 1,
        [Description("Do not merge; Create new Files")]
        DoNotMergeCreateNewFile = 2
    }
}
