/*
 * Finds files in a project, with status 1, 2 or 4, that have a document not tied to a given eform,
 * or that have no documents. BuildParameters binds both IDs under names suffixed with UniqueID.
 * Where returns a FileID subquery. Both IDs must be nonzero. Where checks again, so it throws even
 * without BuildParameters.
 */
using Dapper;
using System;
using System.Text;


namespace CyreRa.FileSearchCriteria
{
    public class WithoutEformIDCriteria : Core.Models.Interfaces.IFileSearchCriteria
    {
        public long ProjectID { get; set; }
        public long WithoutEformID { get; set; }

        public WithoutEformIDCriteria(long projectID, long withoutEformID)
        {
            ProjectID = projectID;
            WithoutEformID = withoutEformID;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero in either ID is rejected before binding.
            if (WithoutEformID == 0) throw new Exception("WithoutEformID cannot be 0");
            if (ProjectID == 0) throw new Exception("ProjectID cannot be 0");

            dynamicParameters.Add($"ProjectID_{UniqueID}", ProjectID, System.Data.DbType.Int32);
            dynamicParameters.Add($"WithoutEformID_{UniqueID}", WithoutEformID, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            if (WithoutEformID == 0)
                throw new Exception("WithoutEformID cannot be 0");
            if (ProjectID == 0) throw new Exception("ProjectID cannot be 0");

            var sb = new StringBuilder();
            sb.AppendLine("	SELECT Fs.FileID FROM Files Fs");
            // The LEFT JOIN keeps files with no matching document. The project and status tests in
            // the ON clause decide only which documents join.
            sb.AppendLine("	LEFT JOIN Document D ON D.FileID = Fs.FileID AND Fs.ProjectID = @ProjectID_" + UniqueID + " AND Fs.Status IN (1,2,4)");
            sb.AppendLine("	WHERE D.DocumentID NOT IN");
            sb.AppendLine("	(");
            sb.AppendLine("		SELECT D2.DocumentID FROM Document D2");
            // ISNULL maps a missing EformID to 0. Since WithoutEformID is nonzero, documents
            // without an eform never land in this excluded set.
            sb.AppendLine("		WHERE ISNULL(D2.EformID,0) = @WithoutEformID_" + UniqueID);
            sb.AppendLine("	)");
            // This keeps rows whose LEFT JOIN found no document.
            sb.AppendLine("	OR D.DocumentID IS NULL");
            return sb.ToString();
        }

    }
}
