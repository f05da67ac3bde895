/*
 * A data record holding a PropertyKey and PropertyValue pair, owner and reference type/id pairs
 * stored as plain longs, and ten KeyGroup strings. The constructor gives every member except
 * TotalCount an explicit default, so strings start empty, numbers at 0 and SyncFlag at NoChange.
 * The record carries its own ExtendedProperties collection, so such records can nest.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class ExtendedProperty : IModelBase
    {
        /// <summary>
        /// OwnerType and ReferenceObjectType start at 0 as plain longs rather than enum values;
        /// TotalCount is the only member left unassigned, and it is 0 anyway.
        /// </summary>
        public ExtendedProperty()
        {
            CustomSort = string.Empty;
            ExtendedProperties = new FBCollection();
            ExtendedPropertyId = 0;
            KeyGroup1 = string.Empty;
            KeyGroup2 = string.Empty;
            KeyGroup3 = string.Empty;
            KeyGroup4 = string.Empty;
            KeyGroup5 = string.Empty;
            KeyGroup6 = string.Empty;
            KeyGroup7 = string.Empty;
            KeyGroup8 = string.Empty;
            KeyGroup9 = string.Empty;
            KeyGroup10 = string.Empty;
            OwnerId = 0;
            OwnerType = 0;
            PropertyKey = string.Empty;
            PropertyValue = string.Empty;
            ReferenceObjectId = 0;
            ReferenceObjectType = 0;
            RemoteId = 0;
            SyncFlag = ObjectSyncFlag.NoChange;
            ViewerContext = ViewerContextType.None;
            // Set last, with the enum member cast because ObjectType is an int property, so each
            // new instance is marked as an extended property.
            ObjectType = (int)Enums.ObjectType.ExtendedProperty;
        }

        public string CustomSort { get; set; }
        /// <summary>
        /// Created empty in the constructor, so nested properties can be added without a null
        /// check.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }
        public long ExtendedPropertyId { get; set; }
        public long OwnerType { get; set; }
        public long OwnerId { get; set; }
        public string PropertyKey { get; set; }
        public string PropertyValue { get; set; }
        public long ReferenceObjectType { get; set; }
        public long ReferenceObjectId { get; set; }
        public string KeyGroup1 { get; set; }
        public string KeyGroup2 { get; set; }
        public string KeyGroup3 { get; set; }
        public string KeyGroup4 { get; set; }
        public string KeyGroup5 { get; set; }
        public string KeyGroup6 { get; set; }
        public string KeyGroup7 { get; set; }
        public string KeyGroup8 { get; set; }
        public string KeyGroup9 { get; set; }
        public string KeyGroup10 { get; set; }
        public int ObjectType { get; set; }
        public long RemoteId { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public long TotalCount { get; set; }
    }
}
