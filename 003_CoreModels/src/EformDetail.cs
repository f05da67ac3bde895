/*
 * Holds one named field value at a given Row for a document, with the fill date and the
 * last-update time and user. Unlike EformData, it carries a Row index and has no process ID or
 * separator. The constructor zeroes Row and the IDs and sets both dates to 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class EformDetail : IModelBase
	{
		public Int64 EformDetailID { get; set; }
		public Int64 DocumentID { get; set; }
		public DateTime FilledDate { get; set; }
		public String FieldName { get; set; }
		public String FieldValue { get; set; }
		public Int64 Row { get; set; }
		public DateTime LastUpdated { get; set; }
		public Int64 LastUpdatedBy { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public EformDetail()
			: base()
		{
			this.EformDetailID = 0;
			this.DocumentID = 0;
			this.FilledDate = new DateTime(1990, 1, 1);
			this.FieldName = String.Empty;
			this.FieldValue = String.Empty;
			this.Row = 0;
			this.LastUpdated = new DateTime(1990, 1, 1);
			this.LastUpdatedBy = 0;
		}
	}
}
