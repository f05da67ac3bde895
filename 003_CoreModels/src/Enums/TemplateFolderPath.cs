/*
 * Has one member, ZonalOCRTemplate, at 0, which is also the default.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum TemplateFolderPath
    {
        ZonalOCRTemplate = 0
    }
}
