/*
 * Property bag of route query criteria that implements IFilterBase. With no initializers, the IDs
 * and range values start at 0, the strings at null, and Hidden and Type at their enums' 0 values.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class RouteFilter : IFilterBase
	{
		#region Properties

		public long ProjectID { get; set; }
		public long RouteID { get; set; }
		public string Name { get; set; }
		public Core.Models.Enums.RouteHidden Hidden { get; set; }
		public Core.Models.Enums.RouteType Type { get; set; }
		public string DisplayName { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
