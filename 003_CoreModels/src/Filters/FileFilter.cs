/*
 * Wide set of file search criteria: project, file, audit, user, box and archive IDs; archive,
 * divider and text strings for full text, notes and document names; key values and FBHashTable
 * field tables; many From/To date pairs; untyped ArrayList multi-selects; and a search mode, plus
 * range start and length, sort text and LoggedInUser. The class only holds values and does no
 * checking or cross-field logic. A property that is never assigned keeps its C# default: 0, false,
 * null, default(DateTime) or the type's zero value.
 */
using Core.Models.Shared;
using System;
using System.Collections;
using System.Collections.Generic;
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FileFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long FileID { get; set; }

        public long AuditID { get; set; }

        public long UserID { get; set; }

        public bool Admin { get; set; }

        public bool Clipboard { get; set; }

        public FileStatus Status { get; set; }

        public long BoxID { get; set; }

        /// <summary>
        /// FieldType holds long values and FieldMask holds strings; both are arrays and stay null
        /// until they are assigned.
        /// </summary>
        public long[] FieldType { get; set; }

        public string[] FieldMask { get; set; }

        /// <summary>
        /// Separator, Divider and SubDivider are strings here, whereas GroupFilter declares its
        /// Separator and Divider as long.
        /// </summary>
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
        /// ArrayList stores its elements as object, so the compiler does not check what MultiKeys,
        /// MultiStatusID or MultiUserID contain, and value types are boxed when they are added.
        /// </summary>
        public ArrayList MultiKeys { get; set; }

        public string AnnotationText { get; set; }

        public string KeyValue { get; set; }

        public string KeyVisualValue { get; set; }

        /// <summary>
        /// Field and FieldTo, like LIField and LIFieldTo, are FBHashTable pairs that follow the
        /// same From/To naming as the date bounds below.
        /// </summary>
        public FBHashTable Field { get; set; }

        public FBHashTable FieldTo { get; set; }

        public FBHashTable LIField { get; set; }

        public FBHashTable LIFieldTo { get; set; }

        /// <summary>
        /// Every date bound is a non-nullable DateTime, so an unset bound reads as
        /// default(DateTime) and cannot be told apart from that same value set on purpose.
        /// </summary>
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

        public ArrayList MultiStatusID { get; set; }

        public ArrayList MultiUserID { get; set; }

        public long LockedByUserID { get; set; }

        public SearchMode SearchMode { get; set; }

        public DateTime DocDateFrom { get; set; }

        public DateTime DocDateTo { get; set; }

        public long SubDividerID { get; set; }

        public bool IncludeEmptyFiles { get; set; }

        public bool SkipDateConversion { get; set; }

        public bool ProjectLinkSearch { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }

        public List<int> MultiIDs { get; set; }

        public List<IFileSearchCriteria> FileSearchCriterias { get; set; }
    }
}
