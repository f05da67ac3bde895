/*
 * Checklist query criteria keyed by four IDs, implementing IFilterBase. With no initializers, each
 * ID starts at 0 and Sort at null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class RouteStepChecklistFilter : IFilterBase
	{
		#region Properties

		public long RouteStepChecklistID { get; set; }
		public long RouteStepID { get; set; }
		public long RouteStepTaskID { get; set; }
		public long RouteItemID { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
