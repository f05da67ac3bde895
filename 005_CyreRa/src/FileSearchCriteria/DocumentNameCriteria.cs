/*
 * Matches document names, with two markers in the input. A trailing '~' asks for an exact match,
 * and a leading '!' turns the criterion into a negation. BuildParameters strips both markers and
 * binds the bare name plus a prefix pattern. Where chooses between equality and LIKE, and for '!'
 * it switches PhraseType from Or to Not. PhraseType therefore shows the negation only after Where
 * has run.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class DocumentNameCriteria : IFileSearchCriteria
    {
        /// <summary>
        /// The value starts as Or, and only Where changes it.
        /// </summary>
        public override FileSearchCriteriaPhraseType PhraseType
        {
            get { return phrase; }
        }
        public string Name { get; set; }
        private FileSearchCriteriaPhraseType phrase = FileSearchCriteriaPhraseType.Or;

        public DocumentNameCriteria(string name)
        {
            Name = name;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            if (string.IsNullOrEmpty(Name))
                throw new Exception("Notes property cannot be blank");

            // Example: for "!Invoice~", Name_ = "Invoice" and NameAndPercent_ = "Invoice%". Every
            // marker is removed before binding.
            var nameExact = Name.EndsWith("~");
            var nameNegation = Name.StartsWith("!");
            var nameWithoutTilde = Name.TrimEnd(new char[] { '~' });
            nameWithoutTilde = nameWithoutTilde.TrimStart(new char[] { '!' });

            dynamicParameters.Add($"Name_{UniqueID}", $"{nameWithoutTilde}", System.Data.DbType.String);
            dynamicParameters.Add($"NameAndPercent_{UniqueID}", $"{nameWithoutTilde}%", System.Data.DbType.String);
        }

        public override string Where()
        {
            // A null name throws here too, so Where cannot run on an unset name. An empty name
            // passes this check but is rejected by BuildParameters.
            if (Name == null)
                throw new Exception("Name cannot be blank");

            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            sb.AppendLine("	WHERE D.Status>0 AND D.Status <>7");

            var nameExact = Name.EndsWith("~");
            var nameNegation = Name.StartsWith("!");
            var nameWithoutTilde = Name.TrimEnd(new char[] { '~' });
            nameWithoutTilde = Name.TrimStart(new char[] { '!' });

            // For "Invoice~" the query compares D.Name = @Name_, which is exact.
            if (nameExact == true && nameNegation == false)
            {
                sb.AppendLine("	AND D.Name = @Name_" + UniqueID);
            }
            else if (nameExact == true && nameNegation == true)
            {
                // The SQL stays a positive match, and the negation travels only through
                // PhraseType.
                phrase = FileSearchCriteriaPhraseType.Not;
                sb.AppendLine("	AND D.Name = @Name_" + UniqueID);
            }
            else if (nameExact == false && nameNegation == false)
            {
                // For "Invoice" the query uses LIKE "Invoice%", which matches names that begin
                // with Invoice.
                sb.AppendLine("	AND D.Name LIKE @NameAndPercent_" + UniqueID);
            }
            else if (nameExact == false && nameNegation == true)
            {
                phrase = FileSearchCriteriaPhraseType.Not;
                sb.AppendLine("	AND D.Name LIKE @Name_" + UniqueID);
            }

            return sb.ToString();
        }
    }
}
