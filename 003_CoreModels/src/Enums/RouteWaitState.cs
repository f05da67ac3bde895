/*
 * Wait behaviour with labels; DontWait is 0, so an unset value reads as DontWait.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable]
    public enum RouteWaitState
    {
        [Description("Don't Wait")]
        DontWait = 0,
        [Description("Wait")]
        Wait = 1,
        [Description("Pending")]
        Pending = 2
    }
}
