/*
 * Separator criteria by project, group and separator ID plus name and alias text, implementing
 * IFilterBase. Unset IDs are 0 and the texts null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class SeparatorFilter : IFilterBase
	{
		#region Properties

		public long ProjectID { get; set; }
		public long GroupID { get; set; }
		public long SeparatorID { get; set; }
		public string Name { get; set; }
		public string AliasName { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	}
}
