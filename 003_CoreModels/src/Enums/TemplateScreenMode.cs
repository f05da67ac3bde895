/*
 * Template screen modes; MatchZones is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum TemplateScreenMode
    {
        MatchZones = 0,
        IndexZones = 1
    }
}
