using System;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// One parameter of an integration resource. A ParentIntegrationParamID of zero marks a
	/// parameter that has no parent.
	/// </summary>
	public class IntegrationParam : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the newly created integration parameter.
		/// </summary>
		public long IntegrationParamID { get; set; }
		/// <summary>
		/// ID of the integration resource.
		/// </summary>
		public long IntegrationResourceID { get; set; }
		/// <summary>
		/// The type of the integration parameter.
		/// </summary>
		public Enums.IntegrationParamType Type { get; set; }
		/// <summary>
		/// Name of the integration parameter.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Value of the integration parameter.
		/// </summary>
		public string Value { get; set; }
		/// <summary>
		/// Integration parameter ID.
		/// </summary>
		public long ParentIntegrationParamID { get; set; }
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
		/// A new parameter defaults to the Request type, with an empty name and value.
		/// </summary>
		public IntegrationParam()
			: base()
		{
			IntegrationParamID = 0;
			IntegrationResourceID = 0;
			Type = Enums.IntegrationParamType.Request;
			Name = string.Empty;
			Value = string.Empty;
			// Zero here means no parent, so this parameter is at the top level.
			ParentIntegrationParamID = 0;
		}

	}
}
