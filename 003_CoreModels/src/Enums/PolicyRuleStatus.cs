/*
 * Only two states exist, and zero is Deleted, so an unset value reads as Deleted.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum PolicyRuleStatus
    {
        Unknown = -999,
        Deleted = 0,
    }
}
