using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    /// <summary>
    /// LeastRestrictive is 0, so an unset option applies the least restrictive options across a
    /// user's groups.
    /// </summary>
    [Serializable()]
    public enum GroupSecurityOption
    {
        /// <summary>The Least Restrictive group options should be applied when the user is a member of more than one group with differing security options</summary>
        [Description("Least Restrictive Group Options")]
        LeastRestrictive = 0,
        /// <summary>The Most Restrictive group options should be applied when the user is a member of more than one group with differing security options</summary>
        [Description("Most Restrictive Group Options")]
        MostRestrictive = 1
    }
}
