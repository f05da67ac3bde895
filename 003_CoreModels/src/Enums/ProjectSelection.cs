/*
 * Which projects are chosen: none, all or a selected set; the implicit values make None 0, the
 * default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ProjectSelection
    {
        [Description("None")]
        None,
        [Description("All Projects")]
        All,
        [Description("Selected Projects")]
        Selected,
    }
}
