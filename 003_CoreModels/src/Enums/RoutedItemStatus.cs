/*
 * Routed item states with labels; WaitingOnChildRoute (-1) and Unknown (-999) are the
 * internal-only values, beside Inactive (0) and Active (1).
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RoutedItemStatus
    {
        [Description("Waiting on Child Route (for internal use only)")]
        WaitingOnChildRoute = -1,
        [Description("Inactive")]
        Inactive = 0,
        [Description("Active")]
        Active = 1,

        [Description("Unknown (for internal use only)")]
        Unknown = -999
    }
}
