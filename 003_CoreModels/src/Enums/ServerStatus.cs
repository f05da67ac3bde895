/*
 * Server states with explicit values; Live is -2 and Unknown is -1, both below Inactive (0), so a
 * check such as status > 0 keeps only Available, Unavailable and Busy.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ServerStatus
    {
        [Description("")]
        Unknown = -1,
        [Description("")]
        Live = -2,
        [Description("")]
        Inactive = 0,
        [Description("")]
        Available = 1,
        [Description("")]
        Unavailable = 2,
        [Description("")]
        Busy = 3
    }
}
