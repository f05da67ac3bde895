/*
 * Reminder settings as three enums, each with Undefined at -1, so that 0 is a real choice:
 * SendPredefinedEmail, Before and DueDate. An unset field of these types holds 0, so it reads as
 * that first real choice, not Undefined.
 */
using System.ComponentModel;

namespace Core.Models.Enums
{
	public class Reminder
	{
		public enum ReminderType
		{
			[Description("")]
			Undefined = -1,
			[Description("Send Predefined E-mail")]
			SendPredefinedEmail = 0,
			[Description("Send E-mail")]
			SendCustomEmail = 1,
			[Description("Perform set of Actions")]
			CustomAction = 2,
			[Description("Move to Step")]
			MoveToStep = 3
		}

		public enum TenseTrigger
		{
			[Description("")]
			Undefined = -1,
			[Description("Before")]
			Before = 0,
			[Description("After")]
			After = 1
		}

		public enum DateTrigger
		{
			[Description("")]
			Undefined = -1,
			[Description("Due Date")]
			DueDate = 0,
			[Description("Start Date")]
			StartDate = 1,
			[Description("Now")]
			Now = 2
		}
	}
}
