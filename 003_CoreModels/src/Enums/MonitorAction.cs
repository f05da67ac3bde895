using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Represents applicable monitor actions</summary>
    [Serializable()]
    public enum MonitorAction
    {
        /// <summary>No monitor action selected</summary>
        None = 0,
        /// <summary>Send email</summary>
        [Description("Send Email")]
        Send_Email = 1 << 0,
        /// <summary>WorkFlow change date</summary>
        [Description("WorkFlow Change Date")]
        WF_Change_Date = 1 << 1,
        /// <summary>WorkFlow accept</summary>
        [Description("WorkFlow Accept")]
        WF_Accept = 1 << 2,
        /// <summary>WorkFlow reject</summary>
        [Description("WorkFlow Reject")]
        WF_Reject = 1 << 3,
        /// <summary>WorkFlow reassign document</summary>
        [Description("WorkFlow Reassign Document")]
        WF_Reassign_Document = 1 << 4,
        /// <summary>WorkFlow move to step</summary>
        [Description("WorkFlow Move to Step")]
        WF_Move_To_Step = 1 << 5,
        /// <summary>Restart application</summary>
        [Description("Restart Application")]
        Restart_Application = 1 << 6,
        /// <summary>Restart service</summary>
        [Description("Restart Service")]
        Restart_Service = 1 << 7,
        /// <summary>Execute application</summary>
        [Description("Execute Application")]
        Execute_Application = 1 << 8
    }
}
