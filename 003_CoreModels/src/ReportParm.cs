/*
 * ReportParm describes one parameter of a report, linked by ReportID and identified by
 * ReportParamID: its name, description, type, value, size, sort order, hidden and required flags,
 * and a paired ToParmName and ToParmValue; the constructor empties the strings and sets Type to
 * Unknown.
 */
using System.Collections;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class ReportParm : IModelBase
	{
		public ReportParm()
		{
			ReportID = 0;
			ReportParamID = 0;
			Description = string.Empty;
			Name = string.Empty;
			Type = ReportParmType.Unknown;
			Value = string.Empty;
			Size = 0;
			Hidden = false;
			SortOrder = 0;
			ToParmName = string.Empty;
			ToParmValue = string.Empty;
			FieldOptions = null;
			Required = false;
		}

		public long ReportID { get; set; }

		public long ReportParamID { get; set; }

		public string Description { get; set; }

		public string Name { get; set; }

		public ReportParmType Type { get; set; }

		public string Value { get; set; }

		public int Size { get; set; }

		public bool Hidden { get; set; }

		/// <summary>
		/// SortOrder here is an int property, not the SortOrder enum that Project uses.
		/// </summary>
		public int SortOrder { get; set; }

		public string ToParmName { get; set; }

		public string ToParmValue { get; set; }

		/// <summary>
		/// An untyped ArrayList that starts null, so callers must check it and cast its items.
		/// </summary>
		public ArrayList FieldOptions { get; set; }

		public bool Required { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

		public FBCollection ExtendedProperties { get; set; }

		public long TotalCount { get; set; }

		public int ObjectType { get; set; }
	}
}
