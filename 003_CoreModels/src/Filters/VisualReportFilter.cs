/*
 * Visual report criteria typed with the enums nested in Enums.VisualReport, reached through the
 * VisualReport alias. When unset, Status is Deleted, Type is FormsReport and Published is No,
 * because each of those is 0 and Unknown is -999.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	using VisualReport = Core.Models.Enums.VisualReport;
	public class VisualReportFilter : IFilterBase
	{
		#region Properties

		public long VisualReportID { get; set; }
		public long EformID { get; set; }
		public long ProjectID { get; set; }
		public string Name { get; set; }
		public VisualReport.Status Status { get; set; }
		public VisualReport.ReportType Type { get; set; }
		public VisualReport.Published Published { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
