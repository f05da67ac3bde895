/*
 * Plain property bag with no constructor, so Keyword, PageRange and OCRZone start null and the
 * numbers start at zero.
 */
namespace Core.Models
{
	public class MatchingValueDynamic
	{
		public string Name { get; set; }
		public string Keyword { get; set; }
		public string PageRange { get; set; }
		public long KeywordID { get; set; }
		public string ZoneType { get; set; }
		public Annotation OCRZone { get; set; }
		public int Page { get; set; }
	}
}
