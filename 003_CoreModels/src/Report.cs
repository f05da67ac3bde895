/*
 * Report describes one report: its name, source, command type, level, standard type, category,
 * sort text, a begin and length range with a total count, an optional DataSet and the groups
 * attached to it.
 */
using System.Collections.Generic;
using System.Data;
using CommandType = System.Data.CommandType;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Report : IModelBase
	{
		public Report()
		{
			ItemLink = string.Empty;
			Level = ReportLevel.LevelAll;
			ReportID = 0;
			Name = string.Empty;
			Source = string.Empty;
			StandardReportType = ReportStandard.Miscellaneous;
			Type = CommandType.StoredProcedure;
			Sort = string.Empty;
			RangeBegin = 0;
			RangeLength = 0;
			TotalCount = 0;
			// DataSet starts null and Groups is never created in the constructor, so both need
			// null checks before use.
			DataSet = null;
			ReportCategoryID = 0;
		}

		public string ItemLink { get; set; }

		public ReportLevel Level { get; set; }

		public long ReportID { get; set; }

		public string Name { get; set; }

		public string Source { get; set; }

		public ReportStandard StandardReportType { get; set; }

		public CommandType Type { get; set; }

		public string Sort { get; set; }

		public long RangeBegin { get; set; }


		public long RangeLength { get; set; }

		public long TotalCount { get; set; }

		public DataSet DataSet { get; set; }

		public int ReportCategoryID { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

		public FBCollection ExtendedProperties { get; set; }

		public int ObjectType { get; set; }

		public List<Group> Groups { get; set; }
	}
}
