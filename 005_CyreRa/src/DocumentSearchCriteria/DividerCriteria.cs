/*
 * Turns a divider pattern string into a condition on D.Divider. The constructor reads marker
 * characters (a trailing ~, a leading !, a leading or trailing %, and |) into base-class flags,
 * sets the AND or OR phrase, and stores the stripped text with its wildcard forms. BuildParameters
 * and Where then branch on the same flags, so the parameter value and the = or LIKE operator must
 * change together.
 */
using Core.Models.Enums;
using Dapper;
using System;
using System.Data;
using CyreRa.Enum;

namespace CyreRa.DocumentSearchCriteria
{
	public class DividerCriteria : IBaseStringCriteria
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }
		#endregion

		public DividerCriteria( string divider ) : base()
		{
			if (string.IsNullOrWhiteSpace(divider))
				throw new Exception("Divider cannot be null");

			EndsWithTilde = divider.EndsWith("~");
			StartsWithExclamationPoint = divider.StartsWith("!");
			StartsWithPercent = divider.StartsWith("%");
			EndsWithPercent = divider.EndsWith("%");
			ExactlyNothing = divider.Equals("~");
			NotNothing = divider.Equals("!~");
			ContainsPipe = divider.Contains("|");

			// Order matters here: "~" would otherwise fall into the trailing-tilde OR branch, and
			// "!~" into the AND branch for !...~, so the exact checks come first.
			if (ExactlyNothing)
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}
			else if (ContainsPipe)
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
				PipedValues = divider.Split('|');
			}
			else if (NotNothing)
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else if (StartsWithPercent)
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else if (EndsWithTilde & !StartsWithExclamationPoint)
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else if (EndsWithTilde & StartsWithExclamationPoint)
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}
			else if (!EndsWithTilde & !StartsWithExclamationPoint)
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else if (!EndsWithTilde & StartsWithExclamationPoint)
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}

			// Markers are trimmed in a fixed order: "!abc~" becomes "abc", "%abc%" becomes "abc",
			// and "~" or "!~" become an empty string.
			string temp = divider.TrimEnd('~');
			temp = temp.TrimStart('!');
			temp = temp.TrimEnd('%');
			temp = temp.TrimStart('%');
			PropertyValue = temp;
			PropertyValueEndsWithPercent = temp + "%";
			PropertyValueStartsWithPercent = "%" + temp;
			PropertyValueStartsAnsEndsWithPercent = "%" + temp + "%";

		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			// Because "~" and "!~" leave PropertyValue empty, they throw here.
			if (string.IsNullOrWhiteSpace(PropertyValue))
				throw new Exception("Divider property cannot be null");

			// Traced values: "abc" adds "abc%", while "%abc" and "%abc%" both add "%abc%". The
			// values "abc~", "!abc~" and "!abc" add plain "abc", and a piped value adds nothing.
			if (StartsWithPercent & EndsWithPercent)
			{
				dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, System.Data.DbType.String);
			}
			else
			{
				if (ContainsPipe)
				{
					//do nothing
				}
				else if (EndsWithTilde & !StartsWithExclamationPoint)
				{
					dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, System.Data.DbType.String);
				}
				else if (EndsWithTilde & StartsWithExclamationPoint)
				{
					dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, System.Data.DbType.String);
				}
				else if (StartsWithPercent)
				{
					dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, System.Data.DbType.String);
				}
				else if (!EndsWithTilde & !StartsWithExclamationPoint)
				{
					dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueEndsWithPercent, System.Data.DbType.String);
				}
				else if (!EndsWithTilde & StartsWithExclamationPoint)
				{
					dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, System.Data.DbType.String);
				}
			}
		}

		public override string Where()
		{
			// Pairs each value with the operator its parameter needs. "abc" gets LIKE for a prefix
			// match, "%abc" gets LIKE for a contains match, and "abc~", "!abc~" and "!abc" get =.
			// Tilde-only and piped values fall through to the closing equality string.
			if (ExactlyNothing | NotNothing)
			{
				//do nothing
			}
			else if (ContainsPipe)
			{
				//do nothing
			}
			else if (StartsWithPercent & EndsWithPercent)
			{
				return "D.Divider LIKE @PropertyValue_" + UniqueID;
			}
			else if (EndsWithTilde & !StartsWithExclamationPoint)
			{
				return "D.Divider = @PropertyValue_" + UniqueID;
			}
			else if (EndsWithTilde & StartsWithExclamationPoint)
			{
				return "D.Divider = @PropertyValue_" + UniqueID;
			}
			else if (StartsWithPercent)
			{
				return "D.Divider LIKE @PropertyValue_" + UniqueID;
			}
			else if (!EndsWithTilde & !StartsWithExclamationPoint)
			{
				return "D.Divider LIKE @PropertyValue_" + UniqueID;
			}
			else if (!EndsWithTilde & StartsWithExclamationPoint)
			{
				return "D.Divider = @PropertyValue_" + UniqueID;
			}

			return "D.Divider = @PropertyValue_" + UniqueID;
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
