/*
 * Stores one grid setting for a user within a project, keyed by a group name and a property key,
 * with creation and modification times. The class has no value property. The constructor zeros
 * both IDs, empties both keys and sets both times to a fixed default date.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class UserGridSetting : IModelBase
    {
        public int UserGridSettingID { get; set; }
        public long ProjectID { get; set; }
        public string KeyGroup { get; set; }
        /// <summary>
        /// Declared as int, while User.UserID is long, so copying a user's ID here needs an
        /// explicit conversion.
        /// </summary>
        public int UserID { get; set; }
        public string PropertyKey { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime ModifiedDate { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public UserGridSetting()
        {
            UserGridSettingID = 0;
            ProjectID = 0;
            KeyGroup = string.Empty;
            UserID = 0;
            PropertyKey = string.Empty;
            CreatedDate = new DateTime(1990, 01, 01);
            ModifiedDate = new DateTime(1990, 01, 01);
        }
    }
}
