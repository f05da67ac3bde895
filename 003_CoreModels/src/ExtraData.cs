/*
 * A data record pairing a Variable name with a string Value for a FileID and DocumentID, stamped
 * with LastUpdated and LastUpdatedBy.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class ExtraData : IModelBase
    {
        /// <summary>
        /// Only the record's own fields get defaults here; CustomSort and ExtendedProperties stay
        /// null, and SyncFlag, ViewerContext, TotalCount and ObjectType keep their zero values.
        /// </summary>
        public ExtraData()
        {
            FileID = 0;
            ExtraDataID = 0;
            Variable = string.Empty;
            Value = string.Empty;
            DocumentID = 0;
            LastUpdated = new DateTime(1990, 1, 1);
            LastUpdatedBy = 0;
        }

        public long FileID { get; set; }
        public long ExtraDataID { get; set; }
        public string Variable { get; set; }
        public string Value { get; set; }
        public long DocumentID { get; set; }
        public DateTime LastUpdated { get; set; }
        public long LastUpdatedBy { get; set; }
        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }
    }
}
