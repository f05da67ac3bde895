/*
 * Stores one per-user key/value setting, which can point at another object through a reference ID
 * and a reference type. It also records who created and last changed it, and when. The constructor
 * sets every own property to zero, an empty string or a fixed default date.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class UserSetting : IModelBase
    {
        public int UserSettingID { get; set; }
        public long UserID { get; set; }
        public string PropertyKey { get; set; }
        public string PropertyValue { get; set; }
        /// <summary>
        /// Both reference fields are plain ints with no enum behind the type, and zero, the
        /// constructor's value, is what a new setting with no referenced object carries.
        /// </summary>
        public int ReferenceObjectId { get; set; }
        public int ReferenceObjectType { get; set; }
        public long CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public long ModifiedBy { get; set; }
        public DateTime ModifiedDate { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public UserSetting()
        {
            UserSettingID = 0;
            UserID = 0;
            PropertyKey = string.Empty;
            PropertyValue = string.Empty;
            ReferenceObjectId = 0;
            ReferenceObjectType = 0;
            CreatedBy = 0;
            CreatedDate = new DateTime(1990, 01, 01);
            ModifiedBy = 0;
            ModifiedDate = new DateTime(1990, 01, 01);
        }
    }
}
