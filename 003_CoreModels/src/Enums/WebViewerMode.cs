/*
 * Web viewer modes; Default is 0, the value of an unset field.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum WebViewerMode
    {
        Default = 0,
        Preview = 1
    }
}
