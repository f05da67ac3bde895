/*
 * Carries lookup values for batches by project, ID, a single batch date, name or status, plus
 * range, sort and user.
 */
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    public class BatchFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long BatchID { get; set; }

        public DateTime BatchDate { get; set; }

        public string BatchName { get; set; }

        /// <summary>
        /// Status is free text here, while ArchiveFilter and BoxFilter use enums for it.
        /// </summary>
        public string Status { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
