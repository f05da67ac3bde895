/*
 * Wide search criteria for subdivider queries. It combines project, file, box and archive IDs,
 * text fields, paired From/To dates, field hash tables and multi-value lists. Nothing is set by a
 * constructor, so each DateTime starts at DateTime.MinValue, each ArrayList and FBHashTable at
 * null, and each enum at its 0 value. Field with FieldTo and LIField with LIFieldTo are
 * FBHashTable pairs named like the From/To dates.
 */
using System;
using System.Collections;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models.Filters
{
    public class SubDividerFilter : IFilterBase
    {
        #region Properties

        public long ProjectID { get; set; }
        public long FileID { get; set; }
        public long AuditID { get; set; }
        public long UserID { get; set; }
        public bool Admin { get; set; }
        public bool Clipboard { get; set; }
        public FileStatus Status { get; set; }
        public long BoxID { get; set; }
        public long FieldType { get; set; }
        public string FieldMask { get; set; }
        public string Separator { get; set; }
        public string Divider { get; set; }
        public string SubDivider { get; set; }
        public string Archive { get; set; }
        public long ArchiveID { get; set; }
        public string FullText { get; set; }
        public string FileNotes { get; set; }
        public string DocNotes { get; set; }
        public string DocNames { get; set; }
        public long FilePtr { get; set; }
        public long RemoteID { get; set; }
        public long MultiKeyField { get; set; }
        /// <summary>
        /// MultiKeys is an untyped ArrayList, so the type of its elements is not checked when items
        /// are added or read.
        /// </summary>
        public ArrayList MultiKeys { get; set; }
        public string AnnotationText { get; set; }
        public string KeyValue { get; set; }
        public string KeyVisualValue { get; set; }
        public FBHashTable Field { get; set; }
        public FBHashTable FieldTo { get; set; }
        public FBHashTable LIField { get; set; }
        public FBHashTable LIFieldTo { get; set; }
        public DateTime DestructionDateFrom { get; set; }
        public DateTime DestructionDateTo { get; set; }
        public DateTime DateCreatedFrom { get; set; }
        public DateTime DateCreatedTo { get; set; }
        public DateTime DateChangedFrom { get; set; }
        public DateTime DateChangedTo { get; set; }
        public DateTime DocDateCreatedFrom { get; set; }
        public DateTime DocDateCreatedTo { get; set; }
        public DateTime DocDateChangedFrom { get; set; }
        public DateTime DocDateChangedTo { get; set; }
        public DateTime LabelPrintedFrom { get; set; }
        public DateTime LabelPrintedTo { get; set; }
        public DateTime BatchFrom { get; set; }
        public DateTime BatchTo { get; set; }
        public TriState DocsChangedSinceLastArchive { get; set; }
        public long NotRoutedBy { get; set; }
        public long WithoutEFormID { get; set; }
        /// <summary>
        /// MultiStatusID and MultiUserID are lists alongside the single-value ID fields, so one
        /// filter can carry both a single ID and a list.
        /// </summary>
        public ArrayList MultiStatusID { get; set; }
        public ArrayList MultiUserID { get; set; }
        public long LockedByUserID { get; set; }
        public SearchMode SearchMode { get; set; }
        /// <summary>
        /// DocDateFrom and DocDateTo are another From/To pair; both hold DateTime.MinValue until
        /// assigned.
        /// </summary>
        public DateTime DocDateFrom { get; set; }
        public DateTime DocDateTo { get; set; }
        public long SubDividerID { get; set; }
        public bool IncludeEmptyFiles { get; set; }
        /// <summary>
        /// SkipDateConversion and ProjectLinkSearch are set false explicitly, while
        /// IncludeEmptyFiles gets the same false from the bool default.
        /// </summary>
        public bool SkipDateConversion { get; set; } = false;
        public bool ProjectLinkSearch { get; set; } = false;
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
