/*
 * Settable criteria for eform process steps, matched by the parent process ID, the step ID or a
 * name, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformProcessStepFilter : IFilterBase
    {
        public long EformProcessID { get; set; }

        public string Name { get; set; }

        public long EformProcessStepID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
