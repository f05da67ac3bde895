using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable()]
    public enum ObjectSyncFlag
    {
        /// <summary>
        /// NoChange is 0, the default; the rest count 1 to 4.
        /// </summary>
        [Description("No Change")]
        NoChange = 0,
        [Description("Add")]
        Add,
        [Description("Edit")]
        Edit,
        [Description("Delete")]
        Delete,
        [Description("Restore")]
        Restore,
    }
}
