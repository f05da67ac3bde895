/*
 * Criteria for route path queries, implementing IFilterBase; every property starts at its type's
 * default of 0 or null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class RoutePathFilter : IFilterBase
	{
		#region Properties

		public long DocumentID { get; set; }
		public long RoutePathID { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
