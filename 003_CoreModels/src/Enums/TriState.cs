/*
 * Three-way flag; DontCare sits at -999.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum TriState
    {
        [Description("Don't care (for internal use only)")]
        DontCare = -999,
        [Description("False")]
        False = 0,
        [Description("True")]
        True = 1,
        /// <summary>
        /// An alias that shares 1 with True, so ToString on that value may return either name.
        /// </summary>
        TrueValue = True,
    }
}
