using System;
using System.Linq;

namespace Core.Models
{
	/// <summary>
	/// A rule that checks one property of a file or document against a value. EvaluationOperator is
	/// kept as a string that holds one of the listed codes.
	/// </summary>
	public class PolicyRule : Interfaces.IModelBase
	{
		/// <summary>
		/// Unique ID of the rule.
		/// </summary>
		public long RuleID { get; set; }
		/// <summary>
		/// The policy ID the rule belongs to.
		/// </summary>
		public long PolicyID { get; set; }
		/// <summary>
		/// Name of the rule.
		/// </summary>
		public string Name { get; set; }
		/// <summary>
		/// The entity type of the property, I.E. “files” or “documents”
		/// </summary>
		public string EvaluationObject { get; set; }
		/// <summary>
		/// The property name from the entity type, 
		/// <para>Example: “Name” if the evaluation object is “Files” AND IF files has the name “Name” property.</para>
		/// </summary>
		public string EvaluationProperty { get; set; }
		/// <summary>
		/// The comparison text either from the enums list below or a string.
		/// <para>1 - Equal To</para>
		/// <para>2 - Not Equal To</para>
		/// <para>3 - Empty</para>
		/// <para>4 - Not Empty</para>
		/// <para>5 - Less than</para>
		/// <para>6 - Less than or Equal To</para>
		/// <para>7 - Greater than</para>
		/// <para>8 - Greater than or Equal To</para>
		/// <para>9 - Contains</para>
		/// <para>10 - Not Contains</para>
		/// </summary>
		public string EvaluationOperator { get; set; }
		/// <summary>
		/// Meta info about the value type, I.E. integers, strings, date, etc. See Notes Section near the end of the document.
		/// </summary>
		public string EvaluationPropertyType { get; set; }
		/// <summary>
		/// Unique ID of the status type. See status types below.
		/// <para>1 - Active</para>
		/// <para>2 - Inactive</para>
		/// <para>3 - Archive</para>
		/// <para>4 - Recycled</para>
		/// </summary>
		public Enums.PolicyRuleStatus Status { get; set; }
		/// <summary>
		/// Date the record is created.
		/// </summary>
		public DateTime DateCreated { get; set; }
		/// <summary>
		/// Date the record is modified. This is NULL if the Rule has not been edit after the record has been created.
		/// </summary>
		public DateTime DateModified { get; set; }
		/// <summary>
		/// The user ID that created the rule.
		/// </summary>
		public long UserCreated { get; set; }
		/// <summary>
		/// The user ID that modified the rule. This is -1 if the user is BelnoRo
		/// </summary>
		public long UserModified { get; set; }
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
		/// The evaluation strings start empty, so an unset rule has no operator for any code that
		/// reads it.
		/// </summary>
		public PolicyRule()
			: base()
		{
			RuleID = 0;
			PolicyID = 0;
			Name = string.Empty;
			EvaluationObject = string.Empty;
			EvaluationProperty = string.Empty;
			EvaluationOperator = string.Empty;
			EvaluationPropertyType = string.Empty;
			// Unknown is the starting status. It is not among the four status values listed in the
			// summary.
			Status = Enums.PolicyRuleStatus.Unknown;
			// The first of January 1990 stands in for unset dates, because DateTime cannot be
			// null.
			DateCreated = new DateTime(1990, 1, 1);
			DateModified = new DateTime(1990, 1, 1);
			UserCreated = 0;
			UserModified = 0;
		}
	}
}
