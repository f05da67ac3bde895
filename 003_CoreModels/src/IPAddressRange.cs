using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// An allowed address range, with both ends kept as strings. This class does not parse or check
	/// the order of the two addresses.
	/// </summary>
	public class IPAddressRange : Interfaces.IModelBase
	{
		/// <summary>
		/// Specifies the IPAddressRange ID.
		/// </summary>
		public long IPAddressRangeID { get; set; }
		/// <summary>
		/// Specifies the start IP.
		/// </summary>
		public string StartIP { get; set; }
		/// <summary>
		/// Specifies the end IP.
		/// </summary>
		public string EndIP { get; set; }
		/// <summary>
		/// Specifies the IPAddressRange description.
		/// </summary>
		public string Description { get; set; }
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
		/// Both ends start empty. Code that reads a range must handle an empty address, because the
		/// strings are never parsed here.
		/// </summary>
		public IPAddressRange()
			: base()
		{
			IPAddressRangeID = 0;
			StartIP = string.Empty;
			EndIP = string.Empty;
			Description = string.Empty;
		}

	}
}
