/*
 * Settable criteria for integration resources, matched by integration ID, resource ID or name,
 * plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class IntegrationResourceFilter : IFilterBase
    {
        public long IntegrationID { get; set; }

        public long IntegrationResourceID { get; set; }

        public string Name { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
