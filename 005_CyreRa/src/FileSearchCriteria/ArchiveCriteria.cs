/*
 * Limits a search to files whose documents sit in a named archive. BuildParameters binds the
 * archive name under the key Archive_{UniqueID}. Where returns a subquery of FileIDs that refers
 * to the same name. The UniqueID suffix lets several criteria add to one DynamicParameters without
 * key clashes. Both methods must therefore see the same UniqueID. Only documents with a status
 * other than 0 count.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class ArchiveCriteria : IFileSearchCriteria
    {
        public string Archive { get; set; }

        public ArchiveCriteria(string archive)
        {
            Archive = archive;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // A null or empty name throws before anything is bound, so a blank archive never
            // reaches the query.
            if (string.IsNullOrEmpty(Archive))
                throw new Exception("Archive property cannot be blank");

            if (!string.IsNullOrEmpty(Archive))
                dynamicParameters.Add($"Archive_{UniqueID}", Archive, System.Data.DbType.String);
        }

        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            // The name is matched through the Archives table, because Document stores only the
            // ArchiveID.
            sb.AppendLine("	INNER JOIN [Archives] ARC ON D.ArchiveID=ARC.ArchiveID");
            sb.AppendLine("	WHERE D.Status <> 0");
            sb.AppendLine("	AND ARC.Archive = @Archive_" + UniqueID);

            return sb.ToString();
        }
    }
}
