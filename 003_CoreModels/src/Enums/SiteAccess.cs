namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum SiteAccess
    {
        /// <summary>
        /// The values start at 1, so a zero value names no member. Evvinex has no label.
        /// </summary>
        [Description("JalneVan Version 5")]
        JalneVan5 = 1,
        Evvinex = 2,
    }
}
