using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>
    /// Members without values take 0 to 4 in declaration order, so inserting one renumbers those
    /// after it. Only Unknown is pinned, at -999.
    /// </summary>
    [Serializable()]
    public enum FileSaveStyle
    {
        /// <summary>Merge files based on indexes</summary>
        [Description("Merge Files Based on All Indexes")]
        MergeFirst,
        /// <summary>Create new file</summary>
        [Description("Do Not Merge, Create New Files")]
        NewFile,
        /// <summary>A special case wherein files are merged only if they have a matching Key Field Only</summary>
        [Description("Merge Files Based on Key Field Only")]
        KeyFieldMerge,
        /// <summary> This option is used ONLY during Override Lock file import. </summary>
        [Description("Override Lock")]
        OverrideLock,
        /// <summary> This option is used for posting a resolved data error file. </summary>
        [Description("Resolved Data Error")]
        ResolvedDataError,
        /// <summary>For future use. Shall be used when no load option is specified.</summary>
        [Description("Unknown (for internal use only)")]
        Unknown = -999
    }
}
