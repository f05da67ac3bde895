/*
 * Directions a routed item can move, with labels; Backward is 0 and the default, Forward is 1, and
 * Unknown sits at -999 and is marked internal.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RoutedItemDirection
    {
        [Description("Unknown (for internal use only)")]
        Unknown = -999,

        [Description("Backward")]
        Backward = 0,
        [Description("Forward")]
        Forward = 1,
        [Description("Reassign")]
        Reassign = 2,
        [Description("SelfAssign")]
        SelfAssign = 3,
        [Description("ReturnToAll")]
        ReturnToAll = 4,
    }
}
