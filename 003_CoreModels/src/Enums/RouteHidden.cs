/*
 * Visibility flag; Visible is 0 and so the default, and Unknown sits at -999.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RouteHidden
    {
        Unknown = -999,
        Visible = 0,
        Hidden = 1,
    }
}
