/*
 * Builds a condition on D.Separator from a pattern string. The constructor decodes marker
 * characters (a trailing ~, a leading !, a leading or trailing %, and |) into shared base-class
 * flags, then sets the AND or OR phrase and PipedValues. It also stores the stripped text plus its
 * wildcard forms. BuildParameters picks which form to add and Where picks = or LIKE from the same
 * flags, so the two branch chains must change together.
 */
using Core.Models.Enums;
using Dapper;
using System;
using System.Data;
using CyreRa.Enum;

namespace CyreRa.DocumentSearchCriteria
{
	public class SeparatorCriteria : IBaseStringCriteria
	{
		#region Properties
		public override bool IsDocumentLevel { get { return true; } }

		#endregion

		public SeparatorCriteria( string separator ) : base()
		{
			if (string.IsNullOrWhiteSpace(separator))
				throw new Exception("Separator cannot be null");

			EndsWithTilde = separator.EndsWith("~");
			StartsWithExclamationPoint = separator.StartsWith("!");
			StartsWithPercent = separator.StartsWith("%");
			EndsWithPercent = separator.EndsWith("%");
			ExactlyNothing = separator.Equals("~");
			NotNothing = separator.Equals("!~");
			ContainsPipe = separator.Contains("|");

			// The exact checks for "~" and "!~" come first; otherwise "~" would land in the
			// trailing-tilde OR branch and "!~" in the AND branch for !...~.
			if ( ExactlyNothing )
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}
			else  if( ContainsPipe )
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
				PipedValues = separator.Split( '|' );
			}
			else  if( NotNothing )
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else  if ( StartsWithPercent )
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else  if ( EndsWithTilde & !StartsWithExclamationPoint )
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else  if ( EndsWithTilde & StartsWithExclamationPoint )
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}
			else  if ( !EndsWithTilde & !StartsWithExclamationPoint )
			{
				phrase = DocumentSearchCriteriaPhraseType.OR;
			}
			else  if ( !EndsWithTilde & StartsWithExclamationPoint )
			{
				phrase = DocumentSearchCriteriaPhraseType.AND;
			}

			// Trimming removes ~ from the end, then ! from the start, then % from both ends.
			// "!sep~" yields "sep", "%sep" yields "sep", and "~" or "!~" yield an empty string.
			string temp = separator.TrimEnd( '~' );
			temp = temp.TrimStart( '!' );
			temp = temp.TrimEnd( '%' );
			temp = temp.TrimStart( '%' );
			PropertyValue = temp;
			PropertyValueEndsWithPercent = temp + "%";
			PropertyValueStartsWithPercent = "%" + temp;
			PropertyValueStartsAnsEndsWithPercent = "%" + temp + "%";
		}

		public override void BuildParameters(DynamicParameters dynamicParameters)
		{
			if (dynamicParameters == null)
				throw new ArgumentNullException(nameof(dynamicParameters));

			// An empty stripped value, as from "~" or "!~", throws here before any parameter is
			// added.
			if (string.IsNullOrWhiteSpace(PropertyValue))
				throw new Exception("Divider property cannot be null");

			// Worked values: "sep" adds "sep%", while "%sep" and "%sep%" add "%sep%". The values
			// "sep~", "!sep~" and "!sep" add plain "sep". A value containing | adds nothing unless
			// it also starts and ends with %.
			if( StartsWithPercent & EndsWithPercent )
			{
				dynamicParameters.Add( "@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, System.Data.DbType.String );
			}
			else 
			{
				if( ContainsPipe )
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
			// Mirrors BuildParameters: the "%sep%" and "sep%" parameters get LIKE, and plain "sep"
			// gets =. The values "~" and "!~", and any piped value, drop to the closing equality
			// string.
			if(ExactlyNothing | NotNothing )
			{
				//do nothing
			}
			else if( ContainsPipe )
			{
				//do nothing
			}
			else if (StartsWithPercent & EndsWithPercent)
			{
				return "D.Separator LIKE @PropertyValue_" + UniqueID;
			}
			else if ( EndsWithTilde & !StartsWithExclamationPoint )
			{
				return "D.Separator = @PropertyValue_" + UniqueID;
			}
			else if (EndsWithTilde & StartsWithExclamationPoint)
			{
				return "D.Separator = @PropertyValue_" + UniqueID;
			}
			else if (StartsWithPercent)
			{
				return "D.Separator LIKE @PropertyValue_" + UniqueID;
			}
			else if (!EndsWithTilde & !StartsWithExclamationPoint)
			{
				return "D.Separator LIKE @PropertyValue_" + UniqueID;
			}
			else if (!EndsWithTilde & StartsWithExclamationPoint)
			{
				return "D.Separator = @PropertyValue_" + UniqueID;
			}

			return "D.Separator = @PropertyValue_" + UniqueID;
		}

		public override string Join()
		{
			return string.Empty;
		}
	}
}
