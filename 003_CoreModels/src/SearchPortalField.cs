using System;
using System.ComponentModel;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{

    /// <summary>
    /// SearchPortalField to map to table search_portal_field
    /// </summary>
    public class SearchPortalField : IModelBase
    {
        /// <summary>
        /// SearchPortalField ID
        /// </summary>
        public long SearchPortalFieldID { get; set; }

        /// <summary>
        /// Field ID
        /// </summary>
        public long FieldID { get; set; }

        /// <summary>
        /// Enable Search
        /// </summary>
        public bool EnableSearch { get; set; }

        /// <summary>
        /// Enable Display
        /// </summary>
        public bool EnableDisplay { get; set; }

        /// <summary>
        /// Sort Order
        /// </summary>
        public int SortOrder { get; set; }

        /// <summary>
        /// Display Name
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        /// Status
        /// </summary>
        public SearchPortalFieldStatus Status { get; set; }

        /// <summary>
        /// Sort Order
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
        /// Basic constructor
        /// </summary>
        public SearchPortalField()
        {
            // SortOrder is an int position, separate from the CustomSort string.
            SearchPortalFieldID = 0;
            FieldID = 0;
            // New portal fields can be neither searched nor displayed until these flags are
            // switched on.
            EnableSearch = false;
            EnableDisplay = false;
            SortOrder = 0;
            DisplayName = string.Empty;
            // Status starts as Unknown.
            Status = SearchPortalFieldStatus.Unknown;
        }

        #endregion // Constructors
    }
}
