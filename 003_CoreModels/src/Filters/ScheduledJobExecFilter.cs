/*
 * Criteria for scheduled job execution records, with upper and lower DateTime bounds for both
 * start and end times. An unset DateTime holds DateTime.MinValue, and Status here is a plain long
 * rather than an enum.
 */
using System;

using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ScheduledJobExecFilter : IFilterBase
    {
        #region Properties

        public long ScheduledJobExecsID { get; set; }
        public DateTime StartTime_UpperBound { get; set; }
        public DateTime StartTime_LowerBound { get; set; }
        public DateTime EndTime_UpperBound { get; set; }
        public DateTime EndTime_LowerBound { get; set; }
        public long Status { get; set; }
        public long ScheduledJobID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
