/*
 * Access code query criteria with created, expire and used dates, the code text and a note. Each
 * unset date is DateTime.MinValue. Status defaults to AccessCodeStatus 0, which is Deleted, so All
 * (-999) has to be assigned explicitly.
 */
using System;

using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class SearchPortalAccessCodeFilter : IFilterBase
    {
        #region Properties

        public long SearchPortalAccessCodeID { get; set; }
        public long ProjectID { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime ExpireDate { get; set; }
        public DateTime UsedDate { get; set; }
        public string Code { get; set; }
        public string Note { get; set; }
        public Enums.AccessCodeStatus Status { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
