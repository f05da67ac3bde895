using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A plugin tied to a project. The display fields are stored as ints, and the state fields as
	/// enums.
	/// </summary>
	public class Plugin : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the project.
		/// </summary>
		public long ProjectID { get; set; }
		/// <summary>
		/// ID of the newly installed plugin.
		/// </summary>
		public long PluginID { get; set; }
		/// <summary>
		/// Plugin's name.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Location of the plugin.
		/// </summary>
		public string FilePath { get; set; }
		/// <summary>
		/// Presence or absence of metadata rights or access (rights value of "0" indicates an absence of such rights).
		/// </summary>
		public int Rights { get; set; }
		/// <summary>
		/// Command behavior of specifying how to replace, (NONE, ALL, SELECTED, UNSELECTED, PAGE, SELECTED PAGE, UNSELECTED PAGE).
		/// </summary>
		public int ReplacePage { get; set; }
		/// <summary>
		/// Configures the plugin to become accessible from the document viewer in the document tile.
		/// </summary>
		public int ViewerDisplay { get; set; }
		/// <summary>
		/// Configures the plugin to become accessible in the selected document.
		/// </summary>
		public int WebViewerDisplay { get; set; }
		/// <summary>
		/// Plugin to become accessible in the selected document data.
		/// </summary>
		public int FileDetailDisplay { get; set; }
		/// <summary>
		/// Specifies a DropDown display or be accessible in the drop down.
		/// </summary>
		public int DropDownDisplay { get; set; }
		/// <summary>
		/// Specifies to enable or disable the plugin (0 - Disable, 1- Enable)
		/// </summary>
		public Enums.Plugins.PluginEnabledState EnablePlugin { get; set; }
		/// <summary>
		/// Icon number saved to represent a DLL icon. (0 icon if not)
		/// </summary>
		public long IconNumber { get; set; }
		/// <summary>
		/// Specifies to not display the plugin.
		/// </summary>
		public Enums.Plugins.PluginVisibility Hidden { get; set; }
		/// <summary>
		/// Specifies the plugin type.
		/// </summary>
		public Enums.Plugins.PluginType Type { get; set; }
		/// <summary>
		/// Specifies the username of plugin account.
		/// </summary>
		public string AuthUser { get; set; }
		/// <summary>
		/// Specifies the plugin account password.
		/// </summary>
		public string AuthPassword { get; set; }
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

		#region Children

		/// <summary>
		/// Groups
		/// </summary>
		public List<Group> Groups { get; set; }

		#endregion

		/// <summary>
		/// The enabled state, visibility and type all start as Unknown. A new plugin is therefore
		/// neither enabled nor disabled until these are set.
		/// </summary>
		public Plugin()
			: base()
		{
			ProjectID = 0;
			PluginID = 0;
			Name = string.Empty;
			FilePath = string.Empty;
			// A Rights value of zero means the plugin has no metadata rights.
			Rights = 0;
			ReplacePage = 0;
			ViewerDisplay = 0;
			WebViewerDisplay = 0;
			FileDetailDisplay = 0;
			DropDownDisplay = 0;
			EnablePlugin = Enums.Plugins.PluginEnabledState.Unknown;
			IconNumber = 0;
			Hidden = Enums.Plugins.PluginVisibility.Unknown;
			Type = Enums.Plugins.PluginType.Unknown;
			AuthUser = string.Empty;
			AuthPassword = string.Empty;
			// The group list starts empty, so callers can add to it without checking for null.
			Groups = new List<Group>();
		}

	}
}
