using System;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// SearchPortalAccessCode to map to SearchPortalAccessCodeID
    /// </summary>
    public class SearchPortalAccessCode : IModelBase
    {
        /// <summary>
        // SearchPortalAccessCodeID
        /// </summary>
        public long SearchPortalAccessCodeID { get; set; }

        /// <summary>
        // ProjectID
        /// </summary>
        public long ProjectID { get; set; }

        /// <summary>
        // CreatedDate
        /// </summary>
        public DateTime CreatedDate { get; set; }

        /// <summary>
        // ExpireDate
        /// </summary>
        public DateTime ExpireDate { get; set; }

        /// <summary>
        // UsedDate
        /// </summary>
        public DateTime UsedDate { get; set; }

        /// <summary>
        // Access Code
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        // Notes
        /// </summary>
        public string Note { get; set; }

        /// <summary>
        // Status
        /// </summary>
        public AccessCodeStatus Status { get; set; }

        /// <summary>
        // Custom Sort Order
        /// </summary>
        public string CustomSort { get; set; }

        /// <summary>
        /// Sync flag for thsi object
        /// </summary>
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// Context of this viewer
        /// </summary>
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Extended properties are left null by the constructor.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// Total Count for this object
        /// </summary>
        public long TotalCount { get; set; }

        /// <summary>
        /// Object type
        /// </summary>
        public int ObjectType { get; set; }

        #region Constructors

        /// <summary>
        /// Basic constuctor
        /// </summary>
        public SearchPortalAccessCode()
        {
            SearchPortalAccessCodeID = 0;
            ProjectID = 0;
            // All three dates use the 1990 sentinel. A UsedDate still equal to it means the code
            // has no recorded use.
            CreatedDate = new DateTime(1990, 1, 1);
            ExpireDate = new DateTime(1990, 1, 1);
            UsedDate = new DateTime(1990, 1, 1);
            Code = string.Empty;
            Note = string.Empty;
            // Status starts as All, not a specific state, so code that filters by status must set
            // it first.
            Status = AccessCodeStatus.All;
        }

        #endregion // Constructors
    }
}
