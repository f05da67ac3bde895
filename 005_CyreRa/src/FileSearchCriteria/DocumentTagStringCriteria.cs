/*
 * Finds files with a document tag of a given type whose string value equals Value. The constructor
 * caches the enum's numeric value. BuildParameters binds that number and Value under names
 * suffixed with UniqueID. Where joins Document, DocumentTagJoin and DocumentTag and tests both the
 * type and the value. Documents with status 0 are left out.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;
using CyreRa.Enum;

namespace CyreRa.FileSearchCriteria
{
    public class DocumentTagStringCriteria : IFileSearchCriteria
    {
        public DocumentTagTypes TagType;
        public string Value;
        private int TagTypeInt;
        public StringMatchMode Mode;
        public DocumentTagStringCriteria(DocumentTagTypes tagType, string value)
        {
            TagType = tagType;
            // The bound type is the enum's integer, which is compared with DocumentTagTypeID in
            // Where.
            TagTypeInt = (int)TagType;
            Value = value;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");

            if (!string.IsNullOrEmpty(TagType.ToString()))
                dynamicParameters.Add($"TagType_{UniqueID}", TagTypeInt, System.Data.DbType.String);

            if (Value != null)
                dynamicParameters.Add($"Value_{UniqueID}", Value, System.Data.DbType.String);
        }

        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            sb.AppendLine("	INNER JOIN [DocumentTagJoin] DTJ ON DTJ.DocumentID = D.DocumentID");
            sb.AppendLine("	INNER JOIN [DocumentTag] DT ON DT.DocumentTagID = DTJ.DocumentTagID");

            // The value is tested with equality and no wildcards, so only an exact StringValue
            // matches.
            sb.AppendLine("	WHERE DT.StringValue = @Value_" + UniqueID + " AND DT.DocumentTagTypeID = @TagType_" + UniqueID + " AND D.Status<>0");

            return sb.ToString();
        }
    }
}
