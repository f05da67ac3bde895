using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    /// <summary>
    /// FieldOption object
    /// </summary>
    public class FieldOption : IModelBase
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public FieldOption()
        {
            // Only Value is set; CustomSort and ExtendedProperties stay null, ObjectType and
            // TotalCount stay 0, and SyncFlag and ViewerContext keep their enums' zero values.
            Value = string.Empty;
        }

        /// <summary>
        /// Value to set or get
        /// </summary>
        public string Value { get; set; }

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
