/*
 * Settable criteria for forms report structures, matched by structure ID, eform ID or a control
 * type enum value, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using System;

namespace Core.Models.Filters
{
    public class FormsReportStructureFilter : IFilterBase
    {
        public long FormsReportStructureID { get; set; }

        public long EformID { get; set; }

        public FormsReportStructureControlType Type { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
