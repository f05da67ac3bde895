/*
 * Active/inactive flag with Unknown at -999; the default 0 is Inactive.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RegexPatternEnum
    {
        Inactive = 0,
        Active = 1,

        Unknown = -999,
    }
}
