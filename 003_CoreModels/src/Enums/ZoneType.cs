/*
 * Zone kinds; DynamicZones is 0, so it is the unset default.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum ZoneType
    {
        DynamicZones = 0, FixedZones = 1
    }
}
