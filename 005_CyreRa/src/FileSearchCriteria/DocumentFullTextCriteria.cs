/*
 * Runs a full-text search through a stored procedure and keeps files whose documents it returned.
 * PreStatement creates #FullTextDocumentIDs and fills it from FB__FullTextMaxSearch, using the
 * three values that BuildParameters binds. Where filters documents against that table.
 * PostStatement returns the found IDs and drops the table. PreStatement's SQL must run before
 * Where's and PostStatement's after, all in one session, since a # table is local to its session.
 */
using Core.Models.Shared;
using Core.Models.Interfaces;
using Dapper;
using System;
using System.Text;

namespace CyreRa.FileSearchCriteria
{
    public class DocumentFullTextCriteria : IFileSearchCriteria
    {
        public int ProjectID { get; set; }
        public string Terms { get; set; }
        public int Mode { get; set; }
        public DocumentFullTextCriteria(int projectID, string terms, int mode)
        {
            ProjectID = projectID;
            Terms = terms;
            Mode = mode;
        }
        /// <summary>
        /// Packs the same ProjectID, Terms and Mode into a FullTextSearchComponents object.
        /// </summary>
        public override FullTextSearchComponents FullText()
        {
            return new FullTextSearchComponents()
            {
                ProjectID = ProjectID,
                Terms = Terms,
                Mode = Mode,
            };
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
                throw new ArgumentNullException("dynamicParameters");
            // Only Terms is checked. ProjectID and Mode are bound whatever their values.
            if (string.IsNullOrEmpty(Terms))
                throw new Exception("Terms property cannot be blank");

            dynamicParameters.Add($"TermsVar_{UniqueID}", Terms, System.Data.DbType.String);
            dynamicParameters.Add($"ProjectIDVar_{UniqueID}", ProjectID, System.Data.DbType.Int32);
            dynamicParameters.Add($"ModeVar_{UniqueID}", Mode, System.Data.DbType.Int32);
           
        }
        
        public override string Where()
        {
            var sb = new StringBuilder();
            sb.AppendLine("	SELECT FileID");
            sb.AppendLine("	FROM [Document] D");
            // Documents with status 0 or below, or status 7, are left out.
            sb.AppendLine("	WHERE D.Status > 0 AND D.Status <> 7");
            sb.AppendLine("	AND D.DocumentID IN (SELECT DocumentID FROM #FullTextDocumentIDs)");
            return sb.ToString();
        }

        public override string PreStatement()
        {
            var sb = new StringBuilder();
            sb.AppendLine("CREATE TABLE #FullTextDocumentIDs(DocumentID Int Not Null)");
            // The procedure's output rows go straight into the temp table, and the procedure takes
            // its arguments from the suffixed parameters.
            sb.AppendLine("INSERT INTO #FullTextDocumentIDs EXEC FB__FullTextMaxSearch @ProjectID=@ProjectIDVar_" + UniqueID + ", @Terms=@TermsVar_" + UniqueID+", @Mode=@ModeVar_" + UniqueID);
            return sb.ToString();
        }

        public override string PostStatement()
        {
            var sb = new StringBuilder();
            sb.AppendLine("SELECT DocumentID FROM #FullTextDocumentIDs");
            // Once the table is dropped, the Where subquery can no longer run in that session.
            sb.AppendLine("DROP TABLE #FullTextDocumentIDs");
            return sb.ToString();
        }
    }
}
