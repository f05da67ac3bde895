using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>The type of file entry being used as defined by the project entry mode</summary>
    [Serializable()]
    public enum FileEntryMode { 
        /// <summary>
        /// Values start at 1, so default(FileEntryMode), which is 0, names no member.
        /// </summary>
        [Description("File Entry")]
        FileEntry = 1, 
        [Description("File Detail")]
        FileDetail = 2 
    }
}
