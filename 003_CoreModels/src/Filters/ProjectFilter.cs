/*
 * Settable criteria for projects: ID, group, user, name, type, admin-only and visible-only flags,
 * and optional portal and signing switches, plus range start and length, sort text and
 * LoggedInUser.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class ProjectFilter : IFilterBase
    {
        /// <summary>
        /// The IDs start at -999 rather than 0, and the strings start empty rather than null, so a
        /// bare new ProjectFilter() has ProjectID -999.
        /// </summary>
        public long ProjectID { get; set; } = -999;

        public long GroupID { get; set; } = -999;

        public long UserID { get; set; } = -999;

        public string Name { get; set; } = string.Empty;

        public string ProjectType { get; set; } = string.Empty;

        public bool AdminOnly { get; set; } = false;

        public bool VisibleOnly { get; set; } = false;

        /// <summary>
        /// Each nullable bool can be null, true or false, while SearchPortalSecurityMode is not
        /// nullable and starts at its enum's zero value.
        /// </summary>
        public bool? SearchPortal { get; set; }
        public PortalSecurityMode SearchPortalSecurityMode { get; set; }
        public bool? DocuSignEnabled { get; set; }
        public bool? HelloSignEnabled { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
