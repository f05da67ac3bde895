/*
 * Holds one named header as a Name/Value pair tagged with a SecurityHeaderType, with creation and
 * modification times. The constructor fills every own property, so a new instance has a zero ID,
 * empty strings, an Unknown type and the same fixed default date in both time fields.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class SecurityHeader : IModelBase
    {
        public long SecurityHeaderID { get; set; }
        public string Name { get; set; }
        public string Value { get; set; }
        public SecurityHeaderType Type { get; set; }
        public DateTime DateCreated { get; set; }
        public DateTime DateModified { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public SecurityHeader()
        {
            SecurityHeaderID = 0;
            Name = string.Empty;
            Value = string.Empty;
            Type = SecurityHeaderType.Unknown;
            // Both dates start at a fixed date rather than default(DateTime), so code that detects
            // an unset time has to compare against that date, not DateTime.MinValue.
            DateCreated = new DateTime(1990, 01, 01);
            DateModified = new DateTime(1990, 01, 01);
        }
    }
}
