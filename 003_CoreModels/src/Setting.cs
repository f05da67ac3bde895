/*
 * Holds a single key/value setting with both parts as strings, and both start empty.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Setting : IModelBase
    {
        public string PropertyKey { get; set; }
        public string PropertyValue { get; set; }

        public string CustomSort { get; set; }
        /// <summary>
        /// Declared among the shared properties rather than next to the key and value, and the
        /// constructor leaves it at zero.
        /// </summary>
        public long Id { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public Setting()
        {
            PropertyKey = string.Empty;
            PropertyValue = string.Empty;
        }
    }
}
