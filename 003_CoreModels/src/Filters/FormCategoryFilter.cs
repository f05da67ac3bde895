/*
 * Settable criteria for form categories, matched by category ID, project, eform, name or a
 * PortalType enum value, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class FormCategoryFilter : IFilterBase
    {
        public long FormCategoryID { get; set; }

        public long ProjectID { get; set; }

        public long EformID { get; set; }

        public PortalType PortalType { get; set; }

        public string Name { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
