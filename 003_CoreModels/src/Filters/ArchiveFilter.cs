/*
 * Carries lookup values for archives by project, status, ID or name, with offline and archive date
 * windows given as From and To pairs, plus range, sort and user.
 */
using Core.Models.Interfaces;
using Core.Models.Enums;
using System;

namespace Core.Models.Filters
{
    public class ArchiveFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public ArchiveStatus Status { get; set; }

        public long ArchiveID { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// Each From/To pair bounds one date; left unset, both ends stay DateTime.MinValue.
        /// </summary>
        public DateTime OfflineDateFrom { get; set; }

        public DateTime OfflineDateTo { get; set; }

        public DateTime ArchiveDateFrom { get; set; }

        public DateTime ArchiveDateTo { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
