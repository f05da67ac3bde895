using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// FieldSecurity object
    /// </summary>
    public class FieldSecurity : IModelBase
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public FieldSecurity()
        {
            // Ids and rights start at 0, so a new record grants no rights until AccessRights is
            // set. CustomSort and ExtendedProperties are not set here and stay null.
            FieldSecurityID = 0;
            ProjectID = 0;
            GroupID = 0;
            FieldNumber = 0;
            // A long, not an enum, so the meaning of each value is decided by the code that reads
            // it.
            AccessRights = 0;
        }

        /// <summary>
        /// FieldSecurityID to set or get
        /// </summary>
        public long FieldSecurityID { get; set; }

        /// <summary>
        /// ProjectID to set or get
        /// </summary>
        public long ProjectID { get; set; }

        /// <summary>
        /// GroupID to set or get
        /// </summary>
        public long GroupID { get; set; }

        /// <summary>
        /// FieldNumber to set or get
        /// </summary>
        public long FieldNumber { get; set; }

        /// <summary>
        /// AccessRights to set or get
        /// </summary>
        public long AccessRights { get; set; }

        /// <summary>
        /// CustomSort to set or get
        /// </summary>
        public string CustomSort { get; set; }

        /// <summary>
        /// SyncFlag to set or get
        /// </summary>
        public ObjectSyncFlag SyncFlag { get; set; }

        /// <summary>
        /// ViewerContext to set or get
        /// </summary>
        public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// ExtendedProperties to set or get
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

        /// <summary>
        /// TotalCount to set or get
        /// </summary>
        public long TotalCount { get; set; }

        /// <summary>
        /// ObjectType to set or get
        /// </summary>
        public int ObjectType { get; set; }
    }
}
