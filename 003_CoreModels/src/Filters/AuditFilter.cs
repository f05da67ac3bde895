/*
 * Carries lookup values for audit entries by project, audit ID, a single audit date or user, with
 * range, sort and the calling user.
 */
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    public class AuditFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long AuditID { get; set; }

        /// <summary>
        /// A single date, not a From/To window as in ArchiveFilter.
        /// </summary>
        public DateTime AuditDate { get; set; }

        public long UserID { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
