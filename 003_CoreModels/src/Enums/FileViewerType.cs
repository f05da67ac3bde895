using System;
using System.ComponentModel;

namespace Core.Models.Enums
{       
    /// <summary>An enum to store what type of File viewer will be displayed</summary>
    [Serializable()]
    public enum FileViewerType
    {
        [Description("Tree View")]
        TreeView = 0,
        /// <summary>
        /// Thumbnail has no explicit value and takes 1, after TreeView.
        /// </summary>
        Thumbnail
    }
}
