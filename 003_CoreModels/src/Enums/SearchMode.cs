/*
 * Search target with labels; FileSearch is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SearchMode
    {
        [Description("File Search")]
        FileSearch = 0,
        [Description("Sub Divider Search")]
        SubDividerSearch = 1
    }
}
