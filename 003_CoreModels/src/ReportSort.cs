/*
 * ReportSort ties one sort string to a report through ReportID, with its own ReportSortID; the
 * constructor zeroes both ids and empties SortString.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class ReportSort : IModelBase
	{
		public ReportSort()
		{
			ReportID = 0;
			ReportSortID = 0;
			SortString = string.Empty;
		}

		public long ReportID { get; set; }

		public long ReportSortID { get; set; }

		/// <summary>
		/// Kept as plain text; nothing here parses or checks it.
		/// </summary>
		public string SortString { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

		public FBCollection ExtendedProperties { get; set; }

		public long TotalCount { get; set; }

		public int ObjectType { get; set; }
	}
}
