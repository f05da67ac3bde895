using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary> a list of enum for field security access rights</summary>
    [Serializable()]
    public enum FieldSecurityAccessRights
    {
        /// <summary>
        /// Unknown is -999 and the real rights run 1 to 3, so default(FieldSecurityAccessRights),
        /// which is 0, names no member.
        /// </summary>
        [Description("")]
        Unknown = -999,
        [Description("No Access")]
        NoAccess = 1,
        [Description("Read-Only Access")]
        ReadOnlyAccess = 2,
        [Description("Read/Write Access")]
        ReadWriteAccess = 3
    };
}
