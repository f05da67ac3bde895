/*
 * Reminder holds a days, hours and minutes offset, tense and date triggers, a priority, a
 * business-days flag, a server group and a rule; the constructor creates an empty Rule and leaves
 * ServerGroup null.
 */
using Core.Models.Enums;

namespace Core.Models
{
	public class Reminder
	{
		public Reminder()
		{
			DisplayName = string.Empty;
			Days = 0;
			Hours = 0;
			Minutes = 0;
			// Enum types are written as Enums.Reminder because inside class Reminder the bare name
			// Reminder resolves to this class.
			Tense = Enums.Reminder.TenseTrigger.Undefined;
			Trigger = Enums.Reminder.DateTrigger.Undefined;
			Priority = 0;
			BusinessDays = false;
			ServerGroup = null;
			Rule = new Rule();
			ActionType = Enums.Reminder.ReminderType.Undefined;
			TaskButtonVisible = false;
		}

		public string DisplayName { get; set; }

		public int Days { get; set; }

		public int Hours { get; set; }

		public int Minutes { get; set; }

		public Enums.Reminder.TenseTrigger Tense { get; set; }

		public Enums.Reminder.DateTrigger Trigger { get; set; }

		public int Priority { get; set; }

		public bool BusinessDays { get; set; }

		public ServerGroup ServerGroup { get; set; }

		public Rule Rule { get; set; }

		public Enums.Reminder.ReminderType ActionType { get; set; }

		public bool TaskButtonVisible { get; set; }
	}
}
