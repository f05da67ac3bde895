/*
 * Associates a form (EformID) with a group (GroupID) and a parent form (ParentEformID), ordered by
 * Priority. The constructor sets every ID and Priority to zero and leaves the shared members at
 * their defaults.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class EformGroup : IModelBase
	{
		public Int64 EformID { get; set; }
		public Int64 EformGroupID { get; set; }
		public Int64 GroupID { get; set; }
		public Int64 ParentEformID { get; set; }
		public Int64 Priority { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public EformGroup()
			: base()
		{
			this.EformID = 0;
			this.EformGroupID = 0;
			this.GroupID = 0;
			this.ParentEformID = 0;
			this.Priority = 0;
		}
	}
}
