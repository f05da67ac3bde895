/*
 * Pairs a related-project field number with a lookup-project field number.
 */
namespace Core.Models
{
	public class RelatedLookupFieldMap
	{
		public int RelatedProjectField { get; set; }

		public int LookupProjectField { get; set; }
	}
}
