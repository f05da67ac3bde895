/*
 * Search matching styles with display labels, numbered implicitly 0 to 2 in declared order, so
 * DefaultSearch is 0.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ProjectSearchFormat
    {
        [Description("Default")]
        DefaultSearch,
        [Description("Exact Match")]
        ExactMatch,
        [Description("Contains")]
        Contains,
    }
}
