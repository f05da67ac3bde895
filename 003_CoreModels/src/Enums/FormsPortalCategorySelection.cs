using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>Spefics how a form list is ordered</summary>
    [Serializable()]
    public enum FormsPortalCategorySelection
    {
        /// <summary>
        /// None is 0, so an unset selection reads as None, not All.
        /// </summary>
        [Description("None")]
        None = 0,
        [Description("All Categories")]
        All = 1,
        [Description("Selected Categories")]
        Selected = 2
    }
}
