/*
 * Loop sources for a rule, with explicit values 0 to 4 and Unknown at 0.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RoutingRule_LoopOptionEnum
    {
        Unknown = 0,
        LineItem = 1,
        RelatedDocs = 2,
        DocumentsInRoutedFile = 3,
        CustomList = 4
    }
}
