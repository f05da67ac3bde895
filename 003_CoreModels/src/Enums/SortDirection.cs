/*
 * Sort directions with labels; the implicit values make Ascending 0 and Descending 1.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SortDirection
    {
        [Description("Ascending")]
        Ascending,
        [Description("Descending")]
        Descending
    }
}
