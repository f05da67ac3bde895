using System;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Routepath Model Class
    /// </summary>
    public class RoutePath : IModelBase
    {
        /// <summary>
        /// Document ID
        /// </summary>
        public long DocumentID { get; set; }

        /// <summary>
        /// Routepath ID
        /// </summary>
        public long RoutePathID { get; set; }

        /// <summary>
        /// Created Date
        /// </summary>
        public DateTime CreatedDate { get; set; }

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
        public RoutePath()
        {
            // Zero document and route path IDs mean the path is not yet tied to a stored record.
            // CreatedDate uses the 1990 sentinel meaning "not set".
            DocumentID = 0;
            RoutePathID = 0;
            CreatedDate = new DateTime(1990, 1, 1);
        }

        #endregion // Constructors
    }
}
