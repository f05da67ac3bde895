/*
 * Zoom fit modes with display text. No member is 0, so default(ZoomMode) matches no named mode.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ZoomMode
    {
        [Description("Zoom To Width")]
        ZoomToWidth = 1,
        [Description("Zoom To Height")]
        ZoomToHeight = 2,
        [Description("Zoom To Actual Size")]
        ZoomToActualSize = 3
    }
}
