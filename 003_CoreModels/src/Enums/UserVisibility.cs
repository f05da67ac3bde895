/*
 * Visibility flag; Visible is 0 and the default, and Unknown is -999.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum UserVisibility
    {
        Unknown = -999,
        Visible = 0,
        Hidden = 1,
    }
}
