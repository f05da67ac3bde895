/*
 * Workflow moves a step task can make, with labels; the explicit values run 0 to 6, None is 0 and
 * the default, and the three Move variants take 4 to 6.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RouteStepTaskWorkflowAction
    {
        [Description("None")]
        None = 0,
        [Description("Complete")]
        Complete = 1,
        [Description("Reject")]
        Reject = 2,
        [Description("Cancel")]
        Cancel = 3,
        [Description("Move")]
        Move = 4,
        [Description("Move With List")]
        MoveWithList = 5,
        [Description("Move With Multiple List")]
        MoveWithListMulti = 6,
    }
}
