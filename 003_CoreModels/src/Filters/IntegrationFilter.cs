/*
 * Settable criteria for integrations, matched by project, integration ID or name, plus range start
 * and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class IntegrationFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long IntegrationID { get; set; }

        public string Name { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
