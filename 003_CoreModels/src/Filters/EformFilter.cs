/*
 * Settable criteria for eforms: project, form ID, name, extension and category, enum values for
 * usage type, web layout, form type and portal security mode, and flags for visible-only, binary
 * loading and portal use, plus range start and length, sort text and LoggedInUser.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
    public class EformFilter : IFilterBase
    {
        public long ProjectID { get; set; }

        public long EformID { get; set; }

        public string Extension { get; set; }

        public bool VisibleOnly { get; set; }

        public bool PopulateBinary { get; set; }

        public EformUsageType UsageType { get; set; }

        public EformWebLayout WebLayout { get; set; }

        public EformType Type { get; set; }

        public bool Portal { get; set; }

        public PortalSecurityMode SecurityMode { get; set; }

        /// <summary>
        /// RelSubmissionFormID is an int, while the other IDs in this class are long; it starts at
        /// 0 like them.
        /// </summary>
        public int RelSubmissionFormID { get; set; }

        public long FormCategoryID { get; set; }

        public string EformName { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
