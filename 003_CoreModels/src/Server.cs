/*
 * Records one server machine with its identity, an affinity group number, free-form information, a
 * status, creation and last-run times, and a GUID kept as text. The constructor gives each own
 * property a neutral value: zero numbers, empty strings, Unknown status and a fixed default date
 * for both timestamps.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Server : IModelBase
    {
        public long ServerID { get; set; }
        public string Name { get; set; }
        public string MachineName { get; set; }
        public int AffinitySGID { get; set; }
        public string OtherInformation { get; set; }
        public ServerStatus Status { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime LastRunDate { get; set; }
        /// <summary>
        /// Stored as a string rather than System.Guid, so no format is enforced, and an empty
        /// string is the value a new instance carries.
        /// </summary>
        public string ServerGUID { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public Server()
        {
            ServerID = 0;
            Name = string.Empty;
            MachineName = string.Empty;
            AffinitySGID = 0;
            OtherInformation = string.Empty;
            Status = ServerStatus.Unknown;
            CreatedDate = new DateTime(1990, 01, 01);
            LastRunDate = new DateTime(1990, 01, 01);
            ServerGUID = string.Empty;
        }
    }
}
