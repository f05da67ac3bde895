/*
 * Describes one numbered step of a form process, tied to its process by EformProcessID, to a form
 * by EformID and to a route by RouteID. Each step also carries instructions, a default printer
 * name and extra-data text. The constructor zeroes StepNumber and every ID and empties the
 * strings, so a new step has StepNumber 0.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class EformProcessStep : IModelBase
	{
		public Int64 EformProcessID { get; set; }
		public Int64 EformProcessStepID { get; set; }
		public String Name { get; set; }
		public Int64 StepNumber { get; set; }
		public Int64 EformID { get; set; }
		public Int64 RouteID { get; set; }
		public String Instructions { get; set; }
		public String DefaultPrinter { get; set; }
		public String ExtraData { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		/// <summary>
		/// The shared members keep their type defaults, so ExtendedProperties is null and
		/// TotalCount is zero on a new step.
		/// </summary>
		public EformProcessStep()
			: base()
		{
			this.EformProcessID = 0;
			this.EformProcessStepID = 0;
			this.Name = String.Empty;
			this.StepNumber = 0;
			this.EformID = 0;
			this.RouteID = 0;
			this.Instructions = String.Empty;
			this.DefaultPrinter = String.Empty;
			this.ExtraData = String.Empty;
		}
	}
}
