/*
 * Lists page-removal choices, each with a Description label; the values are implicit, so NoRemoval
 * is 0 and OddPages is 3.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum PageRemoval
    {
        [Description("No Removal")]
        NoRemoval,
        [Description("First Page")]
        FirstPage,
        [Description("Even Pages")]
        EvenPages,
        [Description("Odd Pages")]
        OddPages,
    }
}
