/*
 * User query criteria implementing IFilterBase. It holds single ID fields, a MultiGroupID
 * ArrayList, name and email text, Hidden and Active enums, and six custom text slots.
 * IncludeGroupsAndProjects is set false explicitly, MultiGroupID stays null until assigned, and
 * Hidden and Active hold their enums' 0 values.
 */
using System.Collections;

using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class UserFilter : IFilterBase
    {
        #region Properties

        public long UserID { get; set; }
        public long GroupID { get; set; }
        public ArrayList MultiGroupID { get; set; }
        public long ProjectID { get; set; }
        public string Name { get; set; }
        public string DisplayName { get; set; }
        public string Email { get; set; }
        public UserVisibility Hidden { get; set; }
        public UserActiveType Active { get; set; }
        public bool IncludeGroupsAndProjects { get; set; } = false;
        /// <summary>
        /// Custom1 to Custom6 are plain strings, each null when unset.
        /// </summary>
        public string Custom1 { get; set; }
        public string Custom2 { get; set; }
        public string Custom3 { get; set; }
        public string Custom4 { get; set; }
        public string Custom5 { get; set; }
        public string Custom6 { get; set; }
        public int RangeBegin { get; set; }
        public int RangeLength { get; set; }
        public string Sort { get; set; }
        public int LoggedInUser { get; set; }

        #endregion
    }
}
