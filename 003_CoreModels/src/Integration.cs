using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// An integration with five free-form string settings. What each setting means depends on Type,
	/// as the examples in each summary show.
	/// </summary>
	public class Integration : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the project.
		/// </summary>
		public long ProjectID { get; set; }
		/// <summary>
		/// ID of the integration.
		/// </summary>
		public long IntegrationID { get; set; }
		/// <summary>
		/// The type of integration to be used.
		/// </summary>
		public Enums.IntegrationType Type { get; set; }
		/// <summary>
		/// Name of the integration.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Miscellaneous setting (e.g., directory path).
		/// </summary>
		public string MiscSetting1 { get; set; }
		/// <summary>
		/// Miscellaneous setting (e.g., authorized user name).
		/// </summary>
		public string MiscSetting2 { get; set; }
		/// <summary>
		/// Miscellaneous setting (e.g., authorized passowrd).
		/// </summary>
		public string MiscSetting3 { get; set; }
		/// <summary>
		/// Miscellaneous setting (e.g., open status, database type, whether scan the uploaded files for viruses).
		/// </summary>
		public string MiscSetting4 { get; set; }
		/// <summary>
		/// Miscellaneous setting (e.g., bookmark, SecureConnection, virus scanning application path).
		/// </summary>
		public string MiscSetting5 { get; set; }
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
		/// IntegrationResources.
		/// </summary>
		public List<IntegrationResource> IntegrationResources { get; set; }
		
		#endregion

		/// <summary>
		/// A new integration gets WebService as its type, and its settings start as empty strings
		/// rather than null.
		/// </summary>
		public Integration()
			: base()
		{
			ProjectID = 0;
			IntegrationID = 0;
			// WebService is the default type whenever no other type is set.
			Type = Enums.IntegrationType.WebService;
			Name = string.Empty;
			MiscSetting1 = string.Empty;
			MiscSetting2 = string.Empty;
			MiscSetting3 = string.Empty;
			MiscSetting4 = string.Empty;
			MiscSetting5 = string.Empty;
			// The resource list starts empty, so callers can add to it without first checking for
			// null.
			IntegrationResources = new List<IntegrationResource>();
		}

	}

}
