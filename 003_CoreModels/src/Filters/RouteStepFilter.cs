/*
 * Route step criteria implementing IFilterBase. ShowHiddenSteps is set false explicitly, which
 * matches the bool default, and the other members start at 0 or null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class RouteStepFilter : IFilterBase
	{
		#region Properties

		public long RouteID { get; set; }
		public long RouteStepID { get; set; }
		public bool ShowHiddenSteps { get; set; } = false;
		public string IDCode { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
