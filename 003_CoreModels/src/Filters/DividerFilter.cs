/*
 * Carries lookup values for dividers by project, group, divider ID, separator, name or alias name,
 * plus range, sort and user.
 */
using Core.Models.Interfaces;
using Core.Models.Criteria.Documents;
using System.Web;

namespace Core.Models.Filters
{
    public class DividerFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long GroupID { get; set; }

        public long DividerID { get; set; }

        /// <summary>
        /// Separator is text, like DocumentFilter.Separator.
        /// </summary>
        public string Separator { get; set; }

        public string Name { get; set; }

        public string AliasName { get; set; }

        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
