using System;
using System.Collections.Generic;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Scheduled Job Model Class
    /// </summary>
    public class ScheduledJob : IModelBase
    {
        /// <summary>
        /// Scheduled Job ID
        /// </summary>
        public long ScheduledJobID { get; set; }

        /// <summary>
        /// Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Host Name
        /// </summary>
        public string HostName { get; set; }

        /// <summary>
        /// Enterprise Service
        /// </summary>
        public string EnterpriseService { get; set; }

        /// <summary>
        /// Job Information
        /// </summary>
        public string JobInformation { get; set; }

        /// <summary>
        /// Process ID
        /// </summary>
        public long ProcessID { get; set; }

        /// <summary>
        /// Route Item ID
        /// </summary>
        public long RouteItemID { get; set; }

        /// <summary>
        /// ReoccurenceCount
        /// </summary>
        public long ReoccurenceCount { get; set; }

        /// <summary>
        /// Status
        /// </summary>
        public ScheduledJobStatus Status { get; set; }

        /// <summary>
        /// Sort Order
        /// </summary>
        public string CustomSort { get; set; }

        /// <summary>
        /// Sync flag for thsi object
        /// </summary>
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// Context of this viewer
        /// </summary>
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Extended properties for this job. The constructor leaves this collection and the
        /// ScheduledJobExecs list null.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// Total Count for this object
        /// </summary>
        public long TotalCount { get; set; }

        /// <summary>
        /// Object type
        /// </summary>
        public int ObjectType { get; set; }

        /// <summary>
        /// The collection of scheduled job execs
        /// </summary>
        public List<ScheduledJobExec> ScheduledJobExecs { get; set; }

        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public ScheduledJob()
        {
            ScheduledJobID = 0;
            Name = string.Empty;
            HostName = string.Empty;
            EnterpriseService = string.Empty;
            JobInformation = string.Empty;
            ProcessID = 0;
            // Zero in ProcessID and RouteItemID means the job is not linked to a process or routed
            // item.
            RouteItemID = 0;
            ReoccurenceCount = 0;
            // Status starts as Unknown, and ReoccurenceCount starts at zero.
            Status = ScheduledJobStatus.Unknown;
        }

        #endregion // Constructors
    }
}
