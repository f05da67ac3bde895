using System;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Scheduled Job Exec Model Class
    /// </summary>
    public class ScheduledJobExec : IModelBase
    {
        /// <summary>
        /// Scheduled Job Exec ID
        /// </summary>
        public long ScheduledJobExecID { get; set; }

        /// <summary>
        /// Start Time
        /// </summary>
        public DateTime StartTime { get; set; }

        /// <summary>
        /// End Time
        /// </summary>
        public DateTime EndTime { get; set; }

        /// <summary>
        /// Status
        /// </summary>
        public ScheduledJobExecStatus Status { get; set; }

        /// <summary>
        /// Items Processed
        /// </summary>
        public long ItemsProcessed { get; set; }

        /// <summary>
        /// Scheduled Job ID
        /// </summary>
        public long ScheduledJobID { get; set; }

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
        /// Extended properties are left null by the constructor.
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

        #region Constructors

        /// <summary>
        /// Basic constructor
        /// </summary>
        public ScheduledJobExec()
        {
            ScheduledJobExecID = 0;
            // Start and end times both use the 1990 sentinel, so a run whose EndTime is still that
            // date has not recorded an end.
            StartTime = new DateTime(1990, 1, 1);
            EndTime = new DateTime(1990, 1, 1);
            Status = ScheduledJobExecStatus.Unknown;
            // ItemsProcessed starts at zero, and a ScheduledJobID of zero means the run is not
            // linked to a job.
            ItemsProcessed = 0;
            ScheduledJobID = 0;
        }

        #endregion // Constructors
    }
}
