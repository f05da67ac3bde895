/*
 * Route step task criteria by task ID and step ID, implementing IFilterBase. Every property starts
 * at 0 or null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class RouteStepTaskFilter : IFilterBase
	{
		#region Properties

		public long RouteStepTaskID { get; set; }
		public long RouteStepID { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
