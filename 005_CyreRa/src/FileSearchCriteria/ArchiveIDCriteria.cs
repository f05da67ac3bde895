/*
 * Limits a search to files with a document in a given archive, matched by ID. BuildParameters
 * binds the ID as ArchiveID_{UniqueID}. Where compares Document.ArchiveID with it directly, with
 * no join to the archive table. Documents with status 0 are left out.
 */
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class ArchiveIDCriteria : IFileSearchCriteria
    {
        public int ArchiveID { get; set; }

        public ArchiveIDCriteria(int archiveID)
        {
            ArchiveID = archiveID;
        }

        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero counts as unset and throws, so Where never runs against an ID of 0 supplied
            // through this path.
            if (ArchiveID == 0)
                throw new Exception("ArchiveID property cannot be 0");

            if (ArchiveID != 0)
                dynamicParameters.Add($"ArchiveID_{UniqueID}", ArchiveID, System.Data.DbType.String);
        }

        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            sb.AppendLine("	WHERE D.Status <> 0");
            sb.AppendLine("	AND D.ArchiveID = @ArchiveID_" + UniqueID);

            return sb.ToString();
        }
    }
}
