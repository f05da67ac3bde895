/*
 * Settable criteria for overlays: project, overlay ID, divider name, page number and document,
 * plus a PopulateBinary flag that starts false, and range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class OverlayFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long OverlayID { get; set; }

        public string DividerName { get; set; }

        public long PageNumber { get; set; }

        public long DocumentID { get; set; }

        public bool PopulateBinary { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
