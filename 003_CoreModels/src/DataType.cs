/*
 * Names and describes one data type by a numeric DataTypeID. The constructor sets the ID to zero
 * and both strings to String.Empty, and leaves the shared sort, sync, viewer, extended-property
 * and count members at their defaults.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DataType : IModelBase
	{
		public Int64 DataTypeID { get; set; }
		public String Name { get; set; }
		public String Description { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public DataType()
			: base()
		{
			this.DataTypeID = 0;
			this.Name = String.Empty;
			this.Description = String.Empty;
		}
	}
}
