/*
 * Server OCR modes with labels and explicit values 0 to 3; MainSettings (3) is labelled to take
 * the server's settings instead of naming a fixed mode.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum ServerOCRType
    {
        [Description("No Server OCR")]
        NoServerOCR = 0,
        [Description("Server OCR")]
        ServerOCR = 1,
        [Description("Server OCR with Word Highlighting on Page")]
        ServerOCRWords = 2,
        [Description("Take Server Settings")]
        MainSettings = 3,
    }
}
