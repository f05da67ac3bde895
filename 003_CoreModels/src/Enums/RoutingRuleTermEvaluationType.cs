/*
 * Term value types; 2 has no member and Unknown is -1, so 0 is String.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RoutingRuleTermEvaluationType
    {
        Unknown = -1,
        String = 0,
        Numeric = 1,
        Date = 3,
        Boolean = 4,
        Object = 5
    }
}
