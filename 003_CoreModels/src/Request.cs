using System;
using System.Data.SqlClient;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Document Request Model Class
    /// </summary>
    public class Request : IModelBase
    {
        /// <summary>
        /// File ID
        /// </summary>
        public long FileID { get; set; }

        /// <summary>
        /// Field
        /// </summary>
        public string Field { get; set; }

        /// <summary>
        /// User ID
        /// </summary>
        public long UserID { get; set; }

        /// <summary>
        /// User Name
        /// </summary>
        public string UserName { get; set; }

        /// <summary>
        /// Request ID
        /// </summary>
        public long RequestID { get; set; }

        /// <summary>
        /// Request Date
        /// </summary>
        public DateTime RequestDate { get; set; }

        /// <summary>
        /// Due Date
        /// </summary>
        public DateTime DueDate { get; set; }

        /// <summary>
        /// Reason
        /// </summary>
        public string Reason { get; set; }

        /// <summary>
        /// Pages
        /// </summary>
        public string Pages { get; set; }

        /// <summary>
        /// Digital
        /// </summary>
        public bool Digital { get; set; }

        /// <summary>
        /// Hard Copy
        /// </summary>
        public bool HardCopy { get; set; }

        /// <summary>
        /// Fax
        /// </summary>
        public bool Fax { get; set; }

        /// <summary>
        /// Send Request Mail
        /// </summary>
        public bool SendRequestMail { get; set; }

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
        /// Extended properties for this request. The constructor leaves it null, so callers must
        /// create the collection before adding to it.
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
        public Request()
        {
            // Numeric IDs start at zero, which this model uses as "not yet assigned" until a
            // stored record supplies a real value.
            FileID = 0;
            Field = string.Empty;
            UserID = 0;
            UserName = string.Empty;
            RequestID = 0;
            // Both dates start at 1 January 1990 rather than DateTime.MinValue, so an unset
            // request date can be told apart by comparing against that fixed value.
            RequestDate = new DateTime(1990, 1, 1);
            DueDate = new DateTime(1990, 1, 1);
            // Text fields start as empty strings so callers can read them without null checks.
            Reason = string.Empty;
            Pages = string.Empty;
            Digital = false;
            HardCopy = false;
            Fax = false;
            SendRequestMail = false;
        }

        #endregion // Constructors
    }
}
