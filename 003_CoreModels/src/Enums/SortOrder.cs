/*
 * Same names, labels and values as SortDirection, but here the values 0 and 1 are explicit.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SortOrder
    {
        [Description("Ascending")]
        Ascending = 0,
        [Description("Descending")]
        Descending = 1
    }
}
