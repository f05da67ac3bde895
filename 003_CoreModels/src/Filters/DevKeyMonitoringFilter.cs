/*
 * Carries lookup values for dev-key monitoring log entries by ID, entity type, entity, action or
 * logged date, plus range, sort and user.
 */
using Core.Models.Interfaces;
using System;
using System.Web;

namespace Core.Models.Filters
{
    /// <summary>
    /// Summary description for DevKeyMonitoringFilter
    /// </summary>
    public class DevKeyMonitoringFilter : IFilterBase
    {
        public long DevKeyMonitoringID { get; set; }

        public long EntityTypeID { get; set; }

        public long EntityID { get; set; }

        public long ActionID { get; set; }

        /// <summary>
        /// A single date rather than a From/To pair; left unset it holds DateTime.MinValue.
        /// </summary>
        public DateTime DateLogged { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
