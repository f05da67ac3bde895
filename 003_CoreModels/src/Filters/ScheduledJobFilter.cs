/*
 * Scheduled job criteria implementing IFilterBase, mixing text fields, numeric IDs and counts, and
 * a ScheduledJobStatus. Unset longs are 0, strings are null, and Status holds
 * (ScheduledJobStatus)0.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class ScheduledJobFilter : IFilterBase
	{
		#region Properties

		public long ScheduledJobID { get; set; }
		public string Name { get; set; }
		public string HostName { get; set; }
		public string EnterpriseService { get; set; }
		public string JobInformation { get; set; }
		public long ProcessID { get; set; }
		public long RouteItemID { get; set; }
		public long ReoccurenceCount { get; set; }
		public Enums.ScheduledJobStatus Status { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
