using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Represents the possible options for monitor types</summary>
    [Serializable()]
    public enum MonitorType
    {
        /// <summary>No monitor type</summary>
        None = 0,
        /// <summary>Monitor server drive space (fixed)</summary>
        [Description("Server Drive Space")]
        Server_Drive_Space = 1,
        /// <summary>Monitor server memory</summary>
        [Description("Server Memory")]
        Server_Memory = 2,
        /// <summary>Monitor server processor</summary>
        [Description("Server Processor")]
        Server_Processor = 3,
        /// <summary>Monitor workflow queue</summary>
        Workflow = 4,
        /// <summary>Monitor application</summary>
        Application = 5,
        /// <summary>Monitor service</summary>
        Service = 6,
        /// <summary>Monitor process</summary>
        Cleanup = 7
    }
}
