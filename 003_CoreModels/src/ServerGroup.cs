/*
 * Groups servers under a name with a status and a RunAt setting, and a new group starts Active
 * with RunAt set to Any.
 */
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class ServerGroup : IModelBase
    {
        public long ServerGroupID { get; set; }
        public string Name { get; set; }
        public ServerGroupStatus Status { get; set; }
        public ServerGroupRunAt RunAt { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        /// <summary>
        /// The constructor never assigns this list, so it is null until set and must be checked or
        /// created before enumerating or adding servers.
        /// </summary>
        public List<Server> Servers { get; set; }

        public ServerGroup()
        {
            ServerGroupID = 0;
            Name = string.Empty;
            Status = ServerGroupStatus.Active;
            RunAt = ServerGroupRunAt.Any;
        }
    }
}
