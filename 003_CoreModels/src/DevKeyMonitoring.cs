/*
 * Records one log row that ties an entity type, an entity and an action to a count of records
 * returned, the filter text, the header text and the time logged. The constructor zeroes the
 * numbers, empties the strings and dates the entry 1 January 1990.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DevKeyMonitoring : IModelBase
	{
		public Int64 DevKeyMonitoringID { get; set; }
		public Int64 EntityTypeID { get; set; }
		public Int64 EntityID { get; set; }
		public Int64 ActionID { get; set; }
		public Int64 RecordsReturned { get; set; }
		public String Filter { get; set; }
		public DateTime DateLogged { get; set; }
		public String TrafficHeader { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }


		public DevKeyMonitoring()
			: base()
		{
			this.DevKeyMonitoringID = 0;
			this.EntityTypeID = 0;
			this.EntityID = 0;
			this.ActionID = 0;
			this.RecordsReturned = 0;
			this.Filter = String.Empty;
			// DateLogged starts at 1 January 1990 rather than DateTime.MinValue, so a check
			// against default(DateTime) will not see a fresh entry as undated.
			this.DateLogged = new DateTime(1990, 1, 1);
			this.TrafficHeader = String.Empty;
		}
	}
}
