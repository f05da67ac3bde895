/*
 * Page status with explicit values; Unknown uses -999, well away from 0 and 1.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum PageStatus
    {
        Inactive = 0,
        Active = 1,

        Unknown = -999,
    }
}
