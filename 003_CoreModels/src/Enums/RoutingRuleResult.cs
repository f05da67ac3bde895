/*
 * Rule outcomes with explicit values; 2 has no member, and Normal (0) is the default.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RoutingRuleResult
    {
        Normal = 0,
        StopRules = 1,
        StopStep = 3,
        WaitForJoin = 4
    }
}
