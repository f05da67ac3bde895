using System;
using System.Xml.Serialization;

using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// Scope Model Object
    /// </summary>
    public class Scope : IModelBase
    {
        /// <summary>
        /// Scope ID
        /// </summary>
        public long ScopeID { get; set; }

        /// <summary>
        /// Scope Name
        /// </summary>
        public string ScopeName { get; set; }

        /// <summary>
        /// Object Type
        /// </summary>
        public long ScopeObjectType { get; set; }

        /// <summary>
        /// Active Y/N
        /// </summary>
        public int Active { get; set; }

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
        /// Basic contructor
        /// </summary>
        public Scope()
        {
            ScopeID = 0;
            ScopeName = string.Empty;
            // ScopeObjectType is a plain long rather than an enum, and zero means no object type
            // has been set.
            ScopeObjectType = 0;
            // Active is an int flag, and zero is used here as the default state for a new scope.
            Active = 0;
        }

        #endregion // Constructors
    }
}
