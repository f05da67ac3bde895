using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary> An enum to define the permissionType required by the repository attempting object access.</summary>
    [System.Serializable]
    public enum ObjectAccessOperation
    {
        /// <summary>Read Privileges</summary>
        [Description("GetDataset Operation")]
        GetDatasetOp = 1,
        /// <summary>Write/Modification Privileges</summary>
        [Description("Save Operaion")]
        SaveOp = 2,
        /// <summary>Delete Privileges</summary>
        [Description("Delete Operation")]
        DelOp = 3,
        /// <summary>Read Privileges</summary>
        [Description("GetData Operation")]
        GetDataOp = 4
    }
}
