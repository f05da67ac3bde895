/*
 * Holds one named field value filled in for a document, keyed by DocumentID and EformDataID, with
 * a ProcessID, a separator string, the fill date and the last-update time and user. The
 * constructor zeroes the IDs, empties the strings and sets both dates to 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class EformData : IModelBase
	{
		public Int64 DocumentID { get; set; }
		public Int64 EformDataID { get; set; }
		public DateTime FilledDate { get; set; }
		public String FieldName { get; set; }
		/// <summary>
		/// FieldValue is held as a string, so a numeric or date value has to be converted by
		/// whatever code reads it.
		/// </summary>
		public String FieldValue { get; set; }
		public Int64 ProcessID { get; set; }
		public String Separator { get; set; }
		public DateTime LastUpdated { get; set; }
		public Int64 LastUpdatedBy { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public EformData()
			: base()
		{
			this.DocumentID = 0;
			this.EformDataID = 0;
			this.FilledDate = new DateTime(1990, 1, 1);
			this.FieldName = String.Empty;
			this.FieldValue = String.Empty;
			this.ProcessID = 0;
			this.Separator = String.Empty;
			this.LastUpdated = new DateTime(1990, 1, 1);
			this.LastUpdatedBy = 0;
		}
	}
}
