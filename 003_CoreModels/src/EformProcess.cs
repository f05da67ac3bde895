/*
 * Names one form process in a project. AutoRun is an Int64 rather than a Boolean, and the
 * constructor sets it, ProjectID and EformProcessID to zero and Name to String.Empty.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class EformProcess : IModelBase
	{
		public Int64 ProjectID { get; set; }
		public Int64 EformProcessID { get; set; }
		public String Name { get; set; }
		public Int64 AutoRun { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public EformProcess()
			: base()
		{
			this.ProjectID = 0;
			this.EformProcessID = 0;
			this.Name = String.Empty;
			this.AutoRun = 0;
		}
	}
}
