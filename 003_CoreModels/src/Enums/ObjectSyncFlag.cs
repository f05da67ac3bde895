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

        // Other names callers (JalneVan) give the same states.
        None = NoChange,
        Clean = NoChange,
        Unchanged = NoChange,
        Added = Add,
        NewlyCreated = Add,
        Changed = Edit,
        Update = Edit,
        UpdateNeeded = Edit,
        Deleted = Delete,
        DeleteObject = Delete,
        DeleteNeeded = Delete,
        DeleteDbStore = Delete,
        Removed = Delete,
        DeletedDetached = Delete,
        // Entries to be written by the next Sync (RenvoTec's preconfigured install adds them).
        Sync = Add,
        // An object whose changes are not synchronised (JalneVan's viewer tests it on annotations).
        Disabled = 5,
    }
}
