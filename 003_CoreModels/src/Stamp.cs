/*
 * Holds a named stamp for a user, with its content as raw bytes and a flag for date stamping, and
 * the constructor zeros both IDs, empties the name and clears the flag.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Stamp : IModelBase
    {
        public long UserID { get; set; }
        public long StampID { get; set; }
        public string Name { get; set; }
        public bool DateStamp { get; set; }
        public byte[] BinaryData { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public Stamp()
        {
            UserID = 0;
            StampID = 0;
            Name = string.Empty;
            DateStamp = false;
            // BinaryData starts null rather than as an empty array, so consumers must handle null
            // before reading its length or bytes.
            BinaryData = null;
        }
    }
}
