using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// An endpoint or resource of an integration, with free-form settings and sample request and
	/// response data.
	/// </summary>
	public class IntegrationResource : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the integration resource.
		/// </summary>
		public long IntegrationResourceID { get; set; }
		/// <summary>
		/// ID of the integration.
		/// </summary>
		public long IntegrationID { get; set; }
		/// <summary>
		/// Name of the integration resource.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Miscellaneous setting 1.
		/// </summary>
		public string MiscSetting1 { get; set; }
		/// <summary>
		/// Miscellaneous setting 2.
		/// </summary>
		public string MiscSetting2 { get; set; }
		/// <summary>
		/// Miscellaneous setting 3.
		/// </summary>
		public string MiscSetting3 { get; set; }
		/// <summary>
		/// Miscellaneous setting 4.
		/// </summary>
		public string MiscSetting4 { get; set; }
		/// <summary>
		/// Miscellaneous setting 5.
		/// </summary>
		public string MiscSetting5 { get; set; }
		/// <summary>
		/// The sample request value.
		/// </summary>
		public string RequestData { get; set; }
		/// <summary>
		/// The sample response value.
		/// </summary>
		public string ResponseData { get; set; }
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

		public List<IntegrationParam> IntegrationParams { get; set; }
		
		#endregion

		/// <summary>
		/// The strings start empty and the list of parameters starts empty, so none of them are
		/// null.
		/// </summary>
		public IntegrationResource()
			: base()
		{
			IntegrationResourceID = 0;
			IntegrationID = 0;
			Name = string.Empty;
			MiscSetting1 = string.Empty;
			MiscSetting2 = string.Empty;
			MiscSetting3 = string.Empty;
			MiscSetting4 = string.Empty;
			MiscSetting5 = string.Empty;
			RequestData = string.Empty;
			ResponseData = string.Empty;
			// This list holds the child parameters that are linked through IntegrationResourceID.
			IntegrationParams = new List<IntegrationParam>();
		}

	}
}
