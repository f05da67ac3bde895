/*
 * Template status; the default 0 is Inactive, and Unknown sits at -999.
 */
namespace Core.Models.Enums
{
    using System;

    [Serializable]
    public enum TemplateStatus
    {
        Inactive = 0,
        Active = 1,

        Unknown = -999,
    }
}
