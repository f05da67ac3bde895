/*
 * Step kinds with explicit values 0 to 6; the four Multi variants sit together at 1 to 4, between
 * Standard (0) and EndStep (5).
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RouteStepType
    {
        [Description("Standard")]
        Standard = 0,
        [Description("Multiple (All)")]
        MultiAll = 1,
        [Description("Multiple (Load)")]
        MultiLoad = 2,
        [Description("Multiple (Queue)")]
        MultiQueue = 3,
        [Description("Multiple (Vote)")]
        MultiVote = 4,
        [Description("End Step")]
        EndStep = 5,
        [Description("Anonymous")]
        Anonymous = 6,
    }
}
