/*
 * Portal security modes, each with a Description label; All is -1, set apart from the real modes
 * numbered 0 to 2.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum PortalSecurityMode
    {
        [Description("All")]
        All = -1,
        [Description("Public")]
        NoSecurity = 0,
        [Description("AccessCode")]
        AccessCode = 1,
        [Description("FBLogin")]
        FBLogin = 2,
    }
}
