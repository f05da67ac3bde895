/*
 * Which pages a rendition covers; the implicit values run 0 to 2, and AllPages comes first, so it
 * is the default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum RenditionAction
    {
        [Description("All Pages")]
        AllPages,
        [Description("First Page Only")]
        FirstPageOnly,
        [Description("Custom")]
        Custom,
    }
}
