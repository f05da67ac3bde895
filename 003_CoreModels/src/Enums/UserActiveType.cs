/*
 * Here Active is 0 and InActive is 1, the reverse of UserStatus.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum UserActiveType
    {
        Unknown = -999,
        Active = 0,
        InActive = 1,
    }
}
