/*
 * Stencil roles with labels and explicit values 0 to 2; Split is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SplitStencilRole
    {
        [Description("Split")]
        Split = 0,
        [Description("Join")]
        Join = 1,
        [Description("Cancel")]
        Cancel = 2
    }
}
