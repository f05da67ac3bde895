using System;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// One entry in a user's password history. Each entry holds a password value and the date it
	/// was changed.
	/// </summary>
	public class Password : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the user.
		/// </summary>
		public long UserID { get; set; }
		/// <summary>
		/// ID of the passwaords.
		/// </summary>
		public long PasswordID { get; set; }
		/// <summary>
		/// Specifies the user password.
		/// </summary>
		public string PasswordValue { get; set; }
		/// <summary>
		/// Specifies the date the user password was changed.
		/// </summary>
		public DateTime DateChanged { get; set; }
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
		/// The first of January 1990 in DateChanged marks a change date that was never set.
		/// </summary>
		public Password()
			: base()
		{
			UserID = 0;
			PasswordID = 0;
			PasswordValue = string.Empty;
			DateChanged = new DateTime(1990, 1, 1);
		}

	}
}
