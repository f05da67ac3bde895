using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Represents the applicable monitor measures</summary>
    [Serializable()]
    public enum MonitorMeasure
    {
        /// <summary>No measure options</summary>
        None = 0,
        /// <summary>Kilobytes</summary>
        [Description("Kilobytes")]
        Kilo_Bytes = 1,
        /// <summary>Megabytes</summary>
        [Description("Megabytes")]
        Mega_Bytes = 2,
        /// <summary>Gigabytes</summary>
        [Description("Gigabytes")]
        Giga_Bytes = 3,
        /// <summary>Days</summary>
        [Description("WorkFlow Days")]
        WF_Days = 4,
        /// <summary>Hours</summary>
        [Description("WorkFlow Hours")]
        WF_Hours = 5,
        /// <summary>Completion</summary>
        [Description("WofkFlow Completion")]
        WF_Completion = 6,
    }
}
