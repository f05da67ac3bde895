/*
 * Report scope levels with explicit values 0 to 3 and short labels; LevelAll is 0, so it is the
 * default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ReportLevel
    {
        [Description("All")]
        LevelAll = 0,
        [Description("Global")]
        LevelGlobal = 1,
        [Description("Project")]
        LevelProject = 2,
        [Description("Custom")]
        LevelCustom = 3,
    }
}
