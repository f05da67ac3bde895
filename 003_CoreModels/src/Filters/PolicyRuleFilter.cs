/*
 * Settable criteria for policy rules, matched by rule ID or by policy ID, plus range start and
 * length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class PolicyRuleFilter : IFilterBase
    {
        public long RuleID { get; set; }

        public long PolicyID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
