/*
 * Names four kinds of action, Add through View, numbered implicitly from 0.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum Operation
    {
        Add,
        Edit,
        Delete,
        View
    }
}
