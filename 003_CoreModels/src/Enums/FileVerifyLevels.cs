using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>How the file should be verified on import</summary>
    [Serializable()]
    public enum FileVerifyLevels
    {
        /// <summary>
        /// Strict is 0, so an unset level defaults to the strictest verification.
        /// </summary>
        [Description("Strict")]
        Strict = 0,
        [Description("Skip Required")]
        SkipRequired = 1,
        [Description("Skip Field Lengths")]
        SkipFieldLengths = 2
    }
}
