/*
 * User status; 0 is Inactive, so an unset value reads as Inactive.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum UserStatus
    {
        Inactive = 0,
        Active = 1
    }
}
