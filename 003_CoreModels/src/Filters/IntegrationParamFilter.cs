/*
 * Settable criteria for integration parameters, matched by parameter ID, resource ID or parent
 * parameter ID, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class IntegrationParamFilter : IFilterBase
    {
        public long IntegrationParamID { get; set; }

        public long IntegrationResourceID { get; set; }

        public long ParentIntegrationParamID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
