/*
 * Where a server group may run, with labels; Any is 0, so it is the default.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum ServerGroupRunAt
    {
        [Description("Any")]
        Any = 0,
        [Description("On-Site")]
        OnSite = 1,
        [Description("On-Demand")]
        OnDemand = 2
    }
}
