/*
 * Collects plugin enums under Plugins, named by callers as Plugins.PluginType or
 * Plugins.Old.PluginExtensions. Each enum in the current set gives 0 to an Unknown or None member,
 * and most members carry a Description label. The nested Old class keeps a separate set with
 * negative and power-of-two values. PluginRights uses the same 1 to 3 numbers as
 * FileRelation.Rights and Widgets.WidgetRightsSelectable.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class Plugins
	{
		#region Enumerations

		[Serializable]
		public enum PluginEnabledState : int
		{
			[Description("")]
			Unknown = 0,
			[Description("FullyEnabled")]
			FullyEnabled = 1,
			[Description("Disabled")]
			Disabled = 2
		}

		[Serializable]
		public enum PluginEvents : int
		{
			[Description("")]
			Unknown = 0,
			[Description("After Scan")]
			AfterScan = 1,
			[Description("After Export")]
			AfterExport = 2
		}

		[Serializable]
		public enum PluginReplace : int
		{
			[Description("")]
			Unknown = 0,
			/// <summary>
			/// Regular through Dashboard, except FileDetail, have no Description attribute, so any
			/// label for them must come from the member name.
			/// </summary>
			Regular = 1,
			Entry = 2,
			Clipboard = 3,
			Search = 4,
			Home = 5,
			[Description("File Detail")]
			FileDetail = 6,
			Preferences = 7,
			Dashboard = 8
		}

		[Serializable]
		public enum PluginRights : int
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

		[Serializable]
		public enum PluginType : int
		{
			[Description("")]
			Unknown = 0,
			[Description("Web Interface")]
			WebInterface = 1,
			[Description("Web Object")]
			WebObject = 2,
			[Description("Business Object")]
			BusinessObject = 3
		}

		[Serializable]
		public enum PluginViewerDisplay : int
		{
			[Description("")]
			None = 0,
			[Description("In Browser")]
			InBrowser = 1,
			[Description("In Viewer")]
			InViewer = 2,
			[Description("Passive Popup")]
			Passive = 3,
			[Description("Forced Popup")]
			Forced = 4
		}

		[Serializable]
		public enum PluginVisibility : int
		{
			[Description("")]
			Unknown = 0,
			[Description("Hidden")]
			Hidden = 1,
			[Description("Visible")]
			Visible = 2
		}

		[Serializable]
		public enum PluginWebDisplay : int
		{
			[Description("")]
			None = 0,
			[Description("In Browser")]
			InBrowser = 1,
			[Description("Popup")]
			PopUp = 2
		}

		[Serializable]
		public enum PluginWebViewerDisplay : int
		{
			[Description("")]
			None = 0,
			/// <summary>
			/// PopUp keeps 2 to match PluginWebDisplay.PopUp, so a numeric cast between the two
			/// enums maps PopUp to PopUp. No member here has the value 1.
			/// </summary>
			[Description("Popup")]
			PopUp = 2
		}

		#region Old

		/// <summary>
		/// The Old enums number their members differently from the current set. Both rights enums
		/// put access levels at negative values and GroupLevelAccess at 0.
		/// </summary>
		[Serializable]
		public class Old
		{
			#region Enumerations

			[Serializable]
			public enum PluginEntryRights : int
			{
				/// <summary>
				/// Unknown and GroupLevelAccess are both 0, so they compare equal and a stored 0
				/// cannot show which one was meant.
				/// </summary>
				Unknown = 0,
				[Description("Replace Entry Page")]
				ReplaceEntryPage = -3,
				[Description("Admin Only Access")]
				AdminOnlyAccess = -1,
				[Description("All User Access")]
				AllUserAccess = -2,
				[Description("Group Level Access")]
				GroupLevelAccess = 0
			}

			[Serializable]
			public enum PluginExtensions : int
			{
				/// <summary>
				/// Apart from Unknown, the values are distinct powers of two (1, 2, 4, 8, 128), so
				/// any bitwise OR of them gives a unique sum, such as AfterExport | AfterFileEdit =
				/// 9. The enum has no Flags attribute, so ToString on such a sum prints the number.
				/// </summary>
				Unknown = 0,
				[Description("After Export")]
				AfterExport = 1,
				[Description("After Scan")]
				AfterScan = 128,
				[Description("After File Add")]
				AfterFileAdd = 2,
				[Description("After File Delete")]
				AfterFileDelete = 4,
				[Description("After File Edit")]
				AfterFileEdit = 8
			}

			[Serializable]
			public enum PluginUserRights : int
			{
				/// <summary>
				/// As in PluginEntryRights, Unknown and GroupLevelAccess share 0.
				/// </summary>
				Unknown = 0,
				[Description("Replace Clipboard")]
				ReplaceClipBoard = -3,
				[Description("Admin Only Access")]
				AdminOnlyAccess = -1,
				[Description("All User Access")]
				AllUserAccess = -2,
				[Description("Group Level Access")]
				GroupLevelAccess = 0
			}

			[Serializable]
			public enum PluginWindowState : int
			{
				/// <summary>
				/// Unknown and FullScreen share 0, so a default PluginWindowState equals
				/// FullScreen.
				/// </summary>
				Unknown = 0,
				[Description("Full Screen")]
				FullScreen = 0,
				Passive = 1,
				Forced = 2,
				[Description("In Viewer")]
				InViewer = 3,
				Popup = 4
			}

			#endregion
		}

		#endregion

		#endregion
	}
}
