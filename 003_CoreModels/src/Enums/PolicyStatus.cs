/*
 * Policy status; an unset field defaults to 0, which is Deleted, not Unknown (-999).
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum PolicyStatus
    {
        Unknown = -999,
        Deleted = 0,
        Active = 1,
    }
}
