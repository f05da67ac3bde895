using System;
using System.Collections.Generic;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A retention policy for a project. The record's lifetime is given in days, months and years,
	/// along with the action to take when it ends.
	/// </summary>
	public class Policy : Interfaces.IModelBase
	{
		/// <summary>
		/// ID of the policy.
		/// </summary>
		public int PolicyID { get; set; }
		/// <summary>
		/// The project ID the policy belongs to.
		/// </summary>
		public int ProjectID { get; set; }
		/// <summary>
		/// Name of the policy.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// Description of the policy.
		/// </summary>
		public string Description { get; set; }
		/// <summary>
		/// Policy status from enum list.
		/// <para>1 - Active</para>
		/// <para>2 - Inactive</para>
		/// <para>3 - Archive</para>
		/// <para>4 - Recycled</para>
		/// </summary>
		public Enums.PolicyStatus Status { get; set; }
		/// <summary>
		/// Date the record is created.
		/// </summary>
		public DateTime DateCreated { get; set; }
		/// <summary>
		/// Date the record is modified. This is NULL if the Policy has not been edit after the record has been created.
		/// </summary>
		public DateTime DateModified { get; set; }
		/// <summary>
		/// The number of day to destroy the record after it was created.
		/// </summary>
		public int DestructionDays { get; set; }
		/// <summary>
		/// The number of month to destroy the record after it was created.
		/// </summary>
		public int DestructionMonths { get; set; }
		/// <summary>
		/// The number of year to destroy the record after it was created.
		/// </summary>
		public int DestructionYears { get; set; }
		/// <summary>
		/// The user ID that created the policy.
		/// </summary>
		public int UserCreated { get; set; }
		/// <summary>
		/// The user ID that modified the policy. This is -1 if the user is BelnoRo.
		/// </summary>
		public int UserModified { get; set; }
		/// <summary>
		/// The number of rules applied to the policy.
		/// </summary>
		public int RuleCount { get; set; }
		/// <summary>
		/// The field name from meta data that is used to evaluate the document to destroy, authentic or notify. 
		/// Use the system field name for system field, else use user field name id from files or documents table.
		/// </summary>
		public string ScheduleDateField { get; set; }
		/// <summary>
		/// The number of day to notify the user before destroying the record after it was created.
		/// </summary>
		public int NotificationDays { get; set; }
		/// <summary>
		/// Action when records and files expired from the policy. See disposition actions...
		/// </summary>
		public Enums.DispositionActions DispositionAction { get; set; }
		/// <summary>
		/// Cast the bool (0/1) to true or false.
		/// </summary>
		public bool RetainRecordFile { get; set; }
		/// <summary>
		/// Apply to “Files” or “Documents”.
		/// </summary>
		public Enums.TypeOfRules TypeOfRule { get; set; }
		/// <summary>
		/// Number of documents or files that are destroyed when policy is processed.
		/// </summary>
		public int RecordCount { get; set; }
		/// <summary>
		/// Recompute destroy date for existing file.
		/// </summary>
		public bool ResetExistingRecord { get; set; }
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
		/// Policy Rules.
		/// </summary>
		public List<PolicyRule> PolicyRules { get; set; }
		
		#endregion

		/// <summary>
		/// Both dates start at the first of January 1990, because DateTime cannot be null. Treat
		/// that value as not modified, even where a summary says NULL.
		/// </summary>
		public Policy()
			: base()
		{
			PolicyID = 0;
			ProjectID = 0;
			Name = string.Empty;
			Description = string.Empty;
			// Unknown is the starting status. It is not among the four status values listed in the
			// summary.
			Status = Enums.PolicyStatus.Unknown;
			DateCreated = new DateTime(1990, 1, 1);
			// DateModified cannot be null, so the 1990 value is what means "never modified".
			DateModified = new DateTime(1990, 1, 1);
			// All three parts of the lifetime start at zero, so no lifetime is set until they are
			// given.
			DestructionDays = 0;
			DestructionMonths = 0;
			DestructionYears = 0;
			UserCreated = 0;
			UserModified = 0;
			RuleCount = 0;
			ScheduleDateField = string.Empty;
			NotificationDays = 0;
			// None means the policy takes no action when a record expires.
			DispositionAction = Enums.DispositionActions.None;
			RetainRecordFile = false;
			// The default scope covers every document in the project, so a rule list is not needed
			// to pick records.
			TypeOfRule = Enums.TypeOfRules.AllDocumentsInProject;
			RecordCount = 0;
			ResetExistingRecord = false;
			PolicyRules = new List<PolicyRule>();
		}
	}
}
