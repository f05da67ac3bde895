/*
 * Settable criteria for process route revisions: the revision ID, route ID or published route ID,
 * plus a LoadDiagram flag that starts false, and range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ProcessRouteRevisionFilter : IFilterBase
    {
        public long ProcessRouteRevisionID { get; set; }

        public long RouteID { get; set; }

        public long PublishedRouteID { get; set; }

        public bool LoadDiagram { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
