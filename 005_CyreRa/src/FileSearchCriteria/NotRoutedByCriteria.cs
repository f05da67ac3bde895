/*
 * Finds files in a project, with status 1, 2 or 4, that have a document not routed through a given
 * route or any of its published revisions. BuildParameters binds both IDs under names suffixed
 * with UniqueID. Where returns a FileID subquery that uses them. Both IDs must be nonzero. Where
 * checks this again, so it throws even when BuildParameters was not called.
 */
using Dapper;
using System;
using System.Text;


namespace CyreRa.FileSearchCriteria
{
    public class NotRoutedByCriteria : Core.Models.Interfaces.IFileSearchCriteria
    {
        public long ProjectID { get; set; }
        public long NotRoutedBy { get; set; }

        public NotRoutedByCriteria(long projectID, long notRoutedBy)
        {
            ProjectID = projectID;
            NotRoutedBy = notRoutedBy;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Zero in either ID counts as unset and is rejected before binding.
            if (NotRoutedBy == 0) throw new Exception("NotRoutedBy cannot be 0");
            if (ProjectID == 0) throw new Exception("ProjectID cannot be 0");

            dynamicParameters.Add($"ProjectID_{UniqueID}", ProjectID, System.Data.DbType.Int32);
            dynamicParameters.Add($"NotRoutedBy_{UniqueID}", NotRoutedBy, System.Data.DbType.Int32);
        }

        public override string Where()
        {
            if (NotRoutedBy == 0)
                throw new Exception("NotRoutedBy cannot be 0");
            if (ProjectID == 0) throw new Exception("ProjectID cannot be 0");

            var sb = new StringBuilder();
            sb.AppendLine("	SELECT Fs.FileID FROM Files Fs");
            // The project and status tests sit in the ON clause of an inner join, so files that
            // fail them produce no rows.
            sb.AppendLine("	JOIN Document D ON D.FileID = Fs.FileID AND Fs.ProjectID = @ProjectID_" + UniqueID + " AND Fs.Status IN (1,2,4)");
            sb.AppendLine("	WHERE D.DocumentID NOT IN");
            sb.AppendLine("	(");
            sb.AppendLine("		SELECT DR.DocumentID FROM DocumentRoute DR");
            // The excluded routes are the route itself plus every PublishedRouteID that
            // ProcessRouteRevision lists for that RouteID.
            sb.AppendLine("		WHERE DR.RouteID = @NotRoutedBy_" + UniqueID + " OR DR.RouteID IN(Select PublishedRouteID FROM ProcessRouteRevision WHERE RouteID = @NotRoutedBy_" + UniqueID + ")");

            sb.AppendLine("	)");
            // This OR sits at the top level of the WHERE, as an alternative to the NOT IN test.
            sb.AppendLine("	OR D.DocumentID IS NULL");
            return sb.ToString();
        }

    }
}
