using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A monitor that checks on a schedule and takes an action when its condition is met.
	/// </summary>
	public class Monitor : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the new created monitor.
		/// </summary>
		public long MonitorID { get; set; }
		/// <summary>
		/// Name of the monitor.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Status check schedule.
		/// </summary>
		public long Frequency { get; set; }
		/// <summary>
		/// Monitor type field.
		/// </summary>
		public Enums.MonitorType CheckType { get; set; }
		/// <summary>
		/// Specifies the condition in which record is notified (Used with Condition).
		/// </summary>
		public long Amount { get; set; }
		/// <summary>
		/// Specifies the measure of amount (Used with Condition). See enums
		/// </summary>
		public Enums.MonitorMeasure Measure { get; set; }
		/// <summary>
		/// Specifies a action to be taken on exception. See enums.
		/// </summary>
		public Enums.MonitorAction Action { get; set; }
		/// <summary>
		/// Recipient email address.
		/// </summary>
		public string Recipient { get; set; }
		/// <summary>
		/// The entity which monitor watch (for example: File, document).
		/// </summary>
		public string Entity { get; set; }
		/// <summary>
		/// The field of the entity. 
		/// The Condition field of the step table (Used with Condition).
		/// </summary>
		public long ActionHours { get; set; }
		/// <summary>
		/// Step Move to a specified step (Used with Move).
		/// </summary>
		public long ActionStepTo { get; set; }
		/// <summary>
		/// Work Queue action; assigns the file to specific user. (Used with QueueAssign)
		/// </summary>
		public long ActionAssignTo { get; set; }
		/// <summary>
		/// Date Action; changes the field value to today’s date.
		/// </summary>
		public long ActionDate { get; set; }
		/// <summary>
		/// Execute a command in the host server machine; works independently of other actions.
		/// </summary>
		public string ActionExec { get; set; }
		/// <summary>
		/// Specifies the custom sort value.
		/// </summary>
		public string CustomSort { get; set; }
		/// <summary>
		/// Specifies the sync of the session core.
		/// </summary>
		public Enums.ObjectSyncFlag SyncFlag { get; set; }
		/// <summary>
		/// Specifies the viewer context of the model.
		/// </summary>
		public Enums.ViewerContextType ViewerContext { get; set; }
		/// <summary>
		/// Specifies extended properties of the model.
		/// </summary>
		public Shared.FBCollection ExtendedProperties { get; set; }
		/// <summary>
		/// Specifies the total count of all records using this model that is expected to result from any query.
		/// </summary>
		public long TotalCount { get; set; }
		/// <summary>
		/// Specifies the type of the model.
		/// </summary>
		public int ObjectType { get; set; }

		/// <summary>
		/// Every enum starts at None and every number at zero. A new monitor has no check type and
		/// no action until both are set.
		/// </summary>
		public Monitor()
			: base()
		{
			MonitorID = 0;
			Name = string.Empty;
			Frequency = 0;
			CheckType = Enums.MonitorType.None;
			Amount = 0;
			Measure = Enums.MonitorMeasure.None;
			Action = Enums.MonitorAction.None;
			Recipient = string.Empty;
			Entity = string.Empty;
			// A zero in these action fields means the action has no target set.
			ActionHours = 0;
			ActionStepTo = 0;
			ActionAssignTo = 0;
			ActionDate = 0;
			ActionExec = string.Empty;
		}

	}
}
