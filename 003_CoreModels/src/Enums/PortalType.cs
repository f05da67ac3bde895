/*
 * Portal kinds; 0 is Unknown, so an unset value reads as Unknown.
 */
using System;

namespace Core.Models.Enums
{
    [Serializable]
    public enum PortalType
    {
        Unknown = 0,
        FormsMaster = 1,
        FormsCategory = 2,
    }
}
