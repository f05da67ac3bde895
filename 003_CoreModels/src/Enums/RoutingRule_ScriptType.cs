/*
 * Script languages; Unknown is -1, so the default 0 is PowerShell.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum RoutingRule_ScriptType
    {
        Unknown = -1,
        PowerShell = 0,
        VBScript = 1
    }
}
