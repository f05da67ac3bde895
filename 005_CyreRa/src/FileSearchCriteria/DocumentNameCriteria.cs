using Core.Models.Enums;
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    /// <summary>
    /// PhraseType starts as Or, and Where switches it to Not for a leading '!', so read it after
    /// Where has run.
    /// </summary>
    public class DocumentNameCriteria : IFileSearchCriteria
    {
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

            // Suffix '~' requests an exact match and prefix '!' a negated match. Both markers are
            // removed before binding, so "!abc~" binds "abc" and "abc%".
            var nameContains = Name.EndsWith("~");
            var nameNegation = Name.StartsWith("!");
            var nameWithouteTilda = Name.TrimEnd(new char[] { '~' });
            nameWithouteTilda = nameWithouteTilda.TrimStart(new char[] { '!' });

            dynamicParameters.Add($"Name_{UniqueID}", $"{nameWithouteTilda}", System.Data.DbType.String);
            dynamicParameters.Add($"NameAndPercent_{UniqueID}", $"{nameWithouteTilda}%", System.Data.DbType.String);
        }

        public override string Where()
        {
            if (Name == null)
                throw new Exception("Name cannot be blank");

            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            // Documents with status 0 or 7 are left out.
            sb.AppendLine("	WHERE D.Status>0 AND D.Status <>7");

            var nameContains = Name.EndsWith("~");
            var nameNegation = Name.StartsWith("!");
            var nameWithouteTilda = Name.TrimEnd(new char[] { '~' });
            nameWithouteTilda = Name.TrimStart(new char[] { '!' });

            // '~' gives equality. Without it the name is a prefix LIKE, so "rep" matches "report".
            if (nameContains == true && nameNegation == false)
            {
                sb.AppendLine("	AND D.Name = @Name_" + UniqueID);
            }
            else if (nameContains == true && nameNegation == true)
            {
                // Negation keeps the positive subquery and sets phrase to Not; whoever combines
                // the criteria has to apply the exclusion.
                phrase = FileSearchCriteriaPhraseType.Not;
                sb.AppendLine("	AND D.Name = @Name_" + UniqueID);
            }
            else if (nameContains == false && nameNegation == false)
            {
                sb.AppendLine("	AND D.Name LIKE @NameAndPercent_" + UniqueID);
            }
            else if (nameContains == false && nameNegation == true)
            {
                phrase = FileSearchCriteriaPhraseType.Not;
                sb.AppendLine("	AND D.Name LIKE @Name_" + UniqueID);
            }

            return sb.ToString();
        }
    }
}
