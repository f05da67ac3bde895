/*
 * Header direction; Response is 0 and the default, and Unknown is -999.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum SecurityHeaderType
    {
        Unknown = -999,
        Response = 0,
        Request = 1
    }
}
