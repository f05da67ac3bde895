/*
 * Server criteria implementing IFilterBase. ServerGUID is held as a string and AffinitySGID as an
 * int. CreatedDate and LastRunDate are DateTime.MinValue when unset, and Status holds ServerStatus
 * 0 until assigned.
 */
using System;

using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ServerFilter : IFilterBase
    {
        #region Properties

        public long ServerID { get; set; }
        public string Name { get; set; }
        public string MachineName { get; set; }
        public int AffinitySGID { get; set; }
        public string OtherInformation { get; set; }
        public Enums.ServerStatus Status { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime LastRunDate { get; set; }
        public string ServerGUID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
