/*
 * Portal field status with labels; Deleted is 0, so an unset value reads as Deleted, and Unknown
 * sits at -999.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SearchPortalFieldStatus
    {
        [Description("Unknown (for internal use only)")]
        Unknown = -999,
        [Description("Deleted")]
        Deleted = 0,
        [Description("Active")]
        Active = 1
    }
}
