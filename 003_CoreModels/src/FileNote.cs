/*
 * A minimal note row: the file's ID, the text value and a sync flag.
 */
namespace Core.Models
{
   using Core.Models.Enums;
   using Core.Models.Interfaces;
   using Core.Models.Shared;

    public class FileNote
    {
        public long FileID { get; set; }

        public string Value { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }
    }
}
