/*
 * When a rule runs, with explicit values 0 to 5; None is 0, so it is the default.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RoutingRuleRunWhen
    {
        None = 0,
        OnLeaveStepOnly = 1,
        OnEnterStepOnly = 2,
        OnEnterAndOnLeave = 3,
        Automation = 4,
        OnPreStep = 5,
    }
}
