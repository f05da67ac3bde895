/*
 * Holds a record tied to a file by FileID, with Roll, Frame and Divider strings and a numeric
 * Status.
 */
namespace Core.Models {

    public class CAR :Interfaces.IModelBase {

        public long FileID { get; set; }

        public long CARID { get; set; }

        public string Roll { get; set; }

        public string Frame { get; set; }

        public long Status { get; set; }

        public string Divider { get; set; }

        public string CustomSort { get; set; }

        public Enums.ObjectSyncFlag SyncFlag { get; set; }

        public Enums.ViewerContextType ViewerContext { get; set; }

        public Shared.FBCollection ExtendedProperties { get; set; }

        public long TotalCount { get; set; }

        public int ObjectType { get; set; }

        /// <summary>
        /// Both IDs and Status start at 0, and the three strings start empty; Status is a raw long
        /// with no range set here.
        /// </summary>
        public CAR() {
            FileID = 0;
            CARID = 0;
            Roll = string.Empty;
            Frame = string.Empty;
            Status = 0;
            Divider = string.Empty;
        }
    }
}
