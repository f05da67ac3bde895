/*
 * Settable criteria for reports: report ID, name, command type, group, standard report type, level
 * and category, plus range start and length, sort text and LoggedInUser.
 */
using Core.Models.Interfaces;
using System;
using System.Data;
using CommandType = System.Data.CommandType;
using Core.Models.Enums;

namespace Core.Models.Filters
{
    public class ReportFilter : IFilterBase
    {
        public long ReportID { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// default(CommandType) is 0, which is not Text, StoredProcedure or TableDirect, so an
        /// unset Type matches none of the named command types.
        /// </summary>
        public CommandType Type { get; set; }

        public long GroupID { get; set; }

        public ReportStandard StandardReportType { get; set; }

        public ReportLevel Level { get; set; }

        public int ReportCategoryID { get; set; }

        public int RangeBegin { get; set; }

        public int RangeLength { get; set; }

        public string Sort { get; set; }

        public int LoggedInUser { get; set; }
    }
}
