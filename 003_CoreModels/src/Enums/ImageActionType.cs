/*
 * Kinds of content handling; Image is 0 and each later member counts up, ending with
 * ExternalDocument at 7.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable()]
    public enum ImageActionType
    {
        Image = 0, 
        Pdf, 
        Rendition, 
        Html, 
        Text,
        Email,
        Unsupported,
        ExternalDocument
    }
}
