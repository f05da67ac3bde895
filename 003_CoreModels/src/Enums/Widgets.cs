/*
 * Widget access rights in two enums. WidgetRightsSelectable repeats WidgetRights' 0 to 3 members
 * with the same numbers, so a cast carries each one across. WidgetRights adds dashboard values 4
 * and 5 and two negative values.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class Widgets
	{
		[Serializable]
		public enum WidgetRights : int
		{
			/// <summary>
			/// These negative members sit below Unknown and apart from the 1 to 5 rights numbers.
			/// </summary>
			[Description("Workspace Widgets Only")]
			WorkspaceWidgetsOnly = -998,
			[Description("Dashboard Widgets Only")]
			DashboardWidgetsOnly = -997,
			[Description("")]
			Unknown = 0,
			[Description("Admin Only Access")]
			Admin = 1,
			[Description("All User Access")]
			All = 2,
			[Description("Group Level Access")]
			Group = 3,
			[Description("Dashboard Only Access")]
			Dashboard = 4,
			[Description("Workspace Widget and Dashboard Access")]
			WidgetAndDashboard = 5
		}

		[Serializable]
		public enum WidgetRightsSelectable : int
		{
			[Description("")]
			Unknown = 0,
			[Description("Admin Only Access")]
			Admin = 1,
			[Description("All User Access")]
			All = 2,
			[Description("Group Level Access")]
			Group = 3
		}
	}
}
