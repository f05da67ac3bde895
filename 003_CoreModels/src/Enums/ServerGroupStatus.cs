/*
 * Active is declared first but holds 1; the default 0 is Inactive.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ServerGroupStatus
    {
        [Description("")]
        Active = 1,
        [Description("")]
        Inactive = 0
    }
}
