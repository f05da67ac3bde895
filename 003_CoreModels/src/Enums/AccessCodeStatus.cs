/*
 * Access code states, each with a Description label. All is -999, well apart from the 0 to 3
 * values of the other members.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum AccessCodeStatus
    {
        [Description("All")]
        All = -999,
        [Description("Deleted")]
        Deleted = 0,
        [Description("Active")]
        Active = 1,
        [Description("Used")]
        Used = 2,
        [Description("Expired")]
        Expired = 3
    }
}
