/*
 * Carries the criteria for document searches: single IDs and statuses, From/To windows for report
 * values and for view, filing and creation dates, multi-ID lists, and a list of search-criteria
 * objects for extra conditions. Scalars left unset keep their type defaults (0, null,
 * DateTime.MinValue), while every list stays null until assigned. Range, sort and calling user
 * complete it as in the other filters.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Criteria.Documents;
using System;
using System.Collections.Generic;

namespace Core.Models.Filters
{
    public class DocumentFilter : IFilterBase
    {
        public long DocumentID { get; set; }

        public DocumentStatus Status { get; set; }

        public long ProjectID { get; set; }

        public long ArchiveID { get; set; }

        public DateTime BatchDate { get; set; }

        public long FileID { get; set; }

        public long RelProjectID { get; set; }

        public string Divider { get; set; }

        public string Separator { get; set; }

        public long RoutedUserID { get; set; }

        public long RevDocumentID { get; set; }

        public long LockedBy { get; set; }

        public long DocPtr { get; set; }

        public long UserFiled { get; set; }

        public long UserCreated { get; set; }

        public long DocSetRole { get; set; }

        public string DocSetGUID { get; set; }

        public string ReportText { get; set; }

        /// <summary>
        /// ReportNumericFrom/To, ReportDateFrom/To and ReportColumnFrom/To form three From/To
        /// windows over report values, with ReportFieldType as a FieldType value beside them.
        /// </summary>
        public Int32 ReportNumericFrom { get; set; }

        public Int32 ReportNumericTo { get; set; }

        public DateTime ReportDateFrom { get; set; }

        public DateTime ReportDateTo { get; set; }

        public Int32 ReportColumnFrom { get; set; }

        public Int32 ReportColumnTo { get; set; }

        public FieldType ReportFieldType { get; set; }

        /// <summary>
        /// PopulateBinary and PrefetchFullText are plain bools, so when unset they are false.
        /// </summary>
        public bool PopulateBinary { get; set; }

        public TriState IsMasterSheet { get; set; }

        public DateTime LastViewFrom { get; set; }

        public DateTime LastViewTo { get; set; }

        public DateTime DateFiledFrom { get; set; }

        public DateTime DateFiledTo { get; set; }

        public DateTime DateCreatedFrom { get; set; }

        public DateTime DateCreatedTo { get; set; }

        public TriState ChangedSinceLastArchive { get; set; }

        /// <summary>
        /// The Multi* lists hold Int32 values even though the matching single IDs are long, and
        /// each starts as null.
        /// </summary>
        public List<Int32> MultiStatusIDs { get; set; }

        public List<Int32> MultiUserFiledIDs { get; set; }

        public List<Int32> MultiUserCreatedIDs { get; set; }

        /// <summary>
        /// Holds long project IDs, unlike the Int32 Multi* lists.
        /// </summary>
        public List<long> LoggedInUserProjectIDs { get; set; }

        public long NotRoutedBy { get; set; }

        public long WithoutEFormID { get; set; }

        public bool PrefetchFullText { get; set; }

        public long SubDividerID { get; set; }

        public List<Int32> MultiFileIDs { get; set; }

        public string DocumentName { get; set; }

        public List<Int32> MultiIDs { get; set; }

        /// <summary>
        /// Collection of all the replacement data for the CriteriaManager.
        /// Each ISearchCriteria must provide its own documentation on the
        /// structure of the phrase and the type of children.
        /// </summary>
        public List<IDocumentSearchCriteria> DocumentSearchCriterias { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
