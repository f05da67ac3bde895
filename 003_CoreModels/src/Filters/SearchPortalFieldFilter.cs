/*
 * Search portal field criteria: field and project IDs, display name, sort order, two bools for
 * search and display, and a SearchPortalFieldStatus. SortOrder is a number separate from the Sort
 * text; the bools start false and the numbers 0.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class SearchPortalFieldFilter : IFilterBase
    {
        #region Properties

        public long SearchPortalFieldID { get; set; }
        public long FieldID { get; set; }
        public bool EnableSearch { get; set; }
        public bool EnableDisplay { get; set; }
        public int SortOrder { get; set; }
        public string DisplayName { get; set; }
        public Enums.SearchPortalFieldStatus Status { get; set; }
        public long ProjectID { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
