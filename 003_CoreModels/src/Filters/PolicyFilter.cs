/*
 * Settable criteria for policies: project, policy ID, a single status enum value, or an untyped
 * ArrayList of status IDs, plus range start and length, sort text and LoggedInUser.
 */
using System.Collections;
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class PolicyFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long PolicyID { get; set; }

        public ArrayList MultiStatusID { get; set; }

        public PolicyStatus Status { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
