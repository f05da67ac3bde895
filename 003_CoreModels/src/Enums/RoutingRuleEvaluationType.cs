/*
 * How rule results combine; And is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RoutingRuleEvaluationType
    {
        And = 0,
        Or = 1
    }
}
