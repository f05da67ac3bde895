/*
 * Word query criteria by word ID and document ID, implementing IFilterBase; every property starts
 * at 0 or null.
 */
using Core.Models.Interfaces;

namespace Core.Models.Filters
{
	public class WordFilter : IFilterBase
	{
		#region Properties

		public long WordID { get; set; }
		public long DocumentID { get; set; }
		public int RangeBegin { get; set; }
		public int RangeLength { get; set; }
		public string Sort { get; set; }
		public int LoggedInUser { get; set; }

		#endregion
	} 
}
