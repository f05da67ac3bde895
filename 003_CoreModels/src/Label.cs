using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A label tied to a project. It carries a number, an account user name and password, and the
	/// field that it maps to.
	/// </summary>
	public class Label : Interfaces.IModelBase
	{
		/// <summary>
		/// The project ID with which the label is associated.
		/// </summary>
		public long ProjectID { get; set; }
		/// <summary>
		/// ID of the bar code zone. 
		/// </summary>
		public long LabelID { get; set; }
		/// <summary>
		/// Name of the label.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Specifies the bar code number.
		/// </summary>
		public long Number { get; set; }
		/// <summary>
		/// Username of barcode zone.
		/// </summary>
		public string UserName { get; set; }
		/// <summary>
		/// Specifies the password of barcode zone.
		/// </summary>
		public string Password { get; set; }
		/// <summary>
		/// Specifies the field name to which barcode is mapped.
		/// </summary>
		public string Field { get; set; }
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
		/// Zero for the ID and number, and empty strings elsewhere, mark a label that has not been
		/// set up yet.
		/// </summary>
		public Label()
			: base()
		{
			ProjectID = 0;
			LabelID = 0;
			Name = string.Empty;
			Number = 0;
			UserName = string.Empty;
			Password = string.Empty;
			Field = string.Empty;
		}		
	
	}
}
