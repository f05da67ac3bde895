/*
 * Settable criteria for eform processes in a project, matched by process ID or name, plus range
 * start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformProcessFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public string Name { get; set; }

        public long EformProcessID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
