/*
 * Lists viewer interaction modes; of these, only the two annotation modes carry Description
 * display text.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ViewModeEnum
    {
        Zoom = 1,
        Pan = 2,

        [Description("Annotation Edit")]
        AnnotationEdit = 3,

        [Description("Annotation Add")]
        AnnotationAdd = 4,

        FreeHand = 5,
        Indexing = 6,
    }
}
