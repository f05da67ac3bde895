/*
 * Vendor criteria by vendor, group and project ID plus name texts, implementing IFilterBase. Unset
 * IDs are 0 and strings null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class VendorFilter : IFilterBase
	{
		#region Properties

		public long VendorID { get; set; }
		public long GroupID { get; set; }
		public long ProjectID { get; set; }
		public string Name { get; set; }
		public string DisplayName { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
