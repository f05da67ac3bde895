/*
 * Which way a route may move, with labels; EitherDirection is 0, so it is the default.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RouteDirection
    {
        [Description("Either Direction")]
        EitherDirection = 0,
        [Description("Forward Only (Completion)")]
        ForwardOnly = 1,
        [Description("Backward Only (Rejection)")]
        BackwardOnly = 2
    }
}
