/*
 * Web form modes; an unset value is Preview, since Unknown is -1.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum WebFormViewingMode
    {
        Unknown = -1,
        Preview = 0,
        ViewEdit = 1,
        Submission = 2
    }
}
