/*
 * Describes one separator within a project: its IDs, several forms of its name, a sort position, a
 * relation string, required and default flags, and access rights. The constructor sets every own
 * property, but leaves CustomSort through ObjectType at their type defaults, so CustomSort and
 * ExtendedProperties start null.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
    public class Separator : IModelBase
    {
        public long ProjectID { get; set; }
        public long SeparatorID { get; set; }
        public string Name { get; set; }
        public string AliasName { get; set; }
        public string NormalizedName { get; set; }
        public long SortOrder { get; set; }
        public string SepRelation { get; set; }
        public bool Required { get; set; }
        public bool IsDefault { get; set; }
        public string OriginalName { get; set; }
        public AccessRights Access { get; set; }

        public string CustomSort { get; set; }
        public ObjectSyncFlag SyncFlag { get; set; }
        public ViewerContextType ViewerContext { get; set; }
        public FBCollection ExtendedProperties { get; set; }
        public long TotalCount { get; set; }
        public int ObjectType { get; set; }

        public Separator()
        {
            ProjectID = 0;
            SeparatorID = 0;
            Name = string.Empty;
            AliasName = string.Empty;
            NormalizedName = string.Empty;
            SortOrder = 0;
            SepRelation = string.Empty;
            Required = false;
            IsDefault = false;
            OriginalName = string.Empty;
            // A new separator grants NoAccess until Access is set explicitly, so any rights check
            // made before this is filled in sees no access.
            Access = AccessRights.NoAccess;
        }
    }
}
