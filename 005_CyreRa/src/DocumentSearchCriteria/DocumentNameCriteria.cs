/*
 * Filters documents by name using marker characters in the input string. A trailing tilde or a
 * leading exclamation point asks for an exact match, a leading percent sign asks for a contains
 * match, and plain text becomes a prefix match. The constructor parses the markers once into flags
 * and precomputed values. BuildParameters then picks the value to bind from the same flags, and
 * Where picks = or LIKE. The branch orders in the three places differ, so a change to one must be
 * mirrored in the others.
 */
using System;
using System.Data;

using Core.Models.Enums;
using Core.Models.Interfaces;

using Dapper;

using Models = Core.Models;

namespace CyreRa.DocumentSearchCriteria
{
    public class DocumentNameCriteria : IBaseStringCriteria
    {
        public override bool IsDocumentLevel
        {
            get { return true; }
        }

        public string Name { get; set; }

        public DocumentNameCriteria(string name)
        {
            // A null, empty or whitespace name throws at construction rather than at query time.
            if (string.IsNullOrWhiteSpace(name))
                throw new Exception("Document Name cannot be null");

            // Each flag is computed independently, so several can hold at once; the if-chains
            // below decide which one wins.
            EndsWithTilde = name.EndsWith("~");
            StartsWithExclamationPoint = name.StartsWith("!");
            StartsWithPercent = name.StartsWith("%");
            EndsWithPercent = name.EndsWith("%");
            ExactlyNothing = name == "~";
            NotNothing = name == "!~";

            ContainsPipe = name.Contains("|");

            // phrase is only exposed through PhraseType; neither Where nor BuildParameters reads
            // it.
            if (ExactlyNothing)
            {
                phrase = DocumentSearchCriteriaPhraseType.Equals;
            }
            else if (ContainsPipe)
            {
                phrase = DocumentSearchCriteriaPhraseType.Like;
                PipedValues = name.Split('|');
            }
            else if (NotNothing)
            {
                phrase = DocumentSearchCriteriaPhraseType.Like;
            }
            else if (StartsWithPercent)
            {
                phrase = DocumentSearchCriteriaPhraseType.Like;
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                phrase = DocumentSearchCriteriaPhraseType.Like;
            }
            else if (EndsWithTilde && StartsWithExclamationPoint)
            {
                phrase = DocumentSearchCriteriaPhraseType.Equals;
            }
            else if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                phrase = DocumentSearchCriteriaPhraseType.Like;
            }
            else if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                phrase = DocumentSearchCriteriaPhraseType.Equals;
            }

            // Strips markers from the edges in order: every trailing tilde, then leading
            // exclamation points, then trailing and leading percent signs. For example, '!abc~'
            // and '%abc%' both reduce to 'abc'. Pipe characters are left in PropertyValue.
            string propertyValue = name.TrimEnd('~');
            propertyValue = propertyValue.TrimStart('!');
            propertyValue = propertyValue.TrimEnd('%');
            propertyValue = propertyValue.TrimStart('%');
            PropertyValue = propertyValue;
            // Precomputed wildcard forms of the stripped text; BuildParameters chooses among them.
            PropertyValueEndsWithPercent = propertyValue + "%";
            PropertyValueStartsWithPercent = "%" + propertyValue;
            PropertyValueStartsAnsEndsWithPercent = "%" + propertyValue + "%";
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }

            // Inputs made only of markers, such as '~' or '!~', strip to an empty PropertyValue
            // and fail here.
            if (string.IsNullOrWhiteSpace(PropertyValue))
            {
                throw new Exception("Divider property cannot be null");
            }

            // Trace for '%abc%': binds '%abc%', and Where pairs it with LIKE for a contains match.
            // A plain '%abc' reaches the StartsWithPercent branch below and also binds '%abc%'.
            if (StartsWithPercent && EndsWithPercent)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, dbType: DbType.String);
            }
            else if (ContainsPipe)
            {
                // no parameters passed
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                // 'abc~' binds plain 'abc', which Where compares with =.
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, dbType: DbType.String);
            }
            else if (EndsWithTilde && StartsWithExclamationPoint)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, dbType: DbType.String);
            }
            else if (StartsWithPercent)
            {
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueStartsAnsEndsWithPercent, dbType: DbType.String);
            }
            else if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                // Plain text such as 'abc' binds 'abc%', which Where uses with LIKE for a prefix
                // match. 'abc%' also lands here and binds the same value.
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValueEndsWithPercent, dbType: DbType.String);
            }
            else if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                // '!abc' binds plain 'abc' for an exact match.
                dynamicParameters.Add("@PropertyValue_" + UniqueID, PropertyValue, dbType: DbType.String);
            }
        }

        public override string Where()
        {
            // The empty block falls through to the final return, so '~' and '!~' get the equality
            // form.
            if (ExactlyNothing || NotNothing)
            {
                
            }
            else if (ContainsPipe)
            {
                return "D.Name = @PropertyValue_" + UniqueID;
            }
            else if (StartsWithPercent && EndsWithPercent)
            {
                return "D.Name LIKE @PropertyValue_" + UniqueID;
            }
            else if (EndsWithTilde && !StartsWithExclamationPoint)
            {
                return "D.Name = @PropertyValue_" + UniqueID;
            }
            else if (EndsWithTilde && StartsWithExclamationPoint)
            {
                return "D.Name = @PropertyValue_" + UniqueID;
            }
            else if (StartsWithPercent)
            {
                return "D.Name LIKE @PropertyValue_" + UniqueID;
            }
            else if (!EndsWithTilde && !StartsWithExclamationPoint)
            {
                return "D.Name LIKE @PropertyValue_" + UniqueID;
            }
            else if (!EndsWithTilde && StartsWithExclamationPoint)
            {
                return "D.Name = @PropertyValue_" + UniqueID;
            }

            return "D.Name = @PropertyValue_" + UniqueID;
        }

        public override string Join()
        {
            return string.Empty;
        }
    }
}
