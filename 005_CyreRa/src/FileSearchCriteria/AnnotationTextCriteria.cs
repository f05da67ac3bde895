/*
 * Filters files by annotation text through a stored procedure. PreStatement creates a temp table
 * and fills it from FB__AnnotationTextSearch, Where selects FileIDs from it, and PostStatement
 * drops it. They must therefore run in that order in one session, with BuildParameters' values
 * bound.
 */
namespace CyreRa.FileSearchCriteria 
{
    using Core.Models.Interfaces;
    using Dapper;
    using System.Data;
    using System;
    using System.Text;

    public class AnnotationTextCriteria : IFileSearchCriteria
    {
        public int ProjectID { get; set; }
        public string Terms { get; set; }
        public AnnotationTextCriteria(int projectID, string terms)
        {
            this.ProjectID = projectID;
            this.Terms = terms;
        }
        public override void BuildParameters(DynamicParameters dynamicParameters)
        {
            if (dynamicParameters == null)
            {
                throw new ArgumentNullException("dynamicParameters");
            }
            // Terms is checked here rather than in the constructor, so a blank term only fails
            // when parameters are built.
            if (string.IsNullOrEmpty(this.Terms))
                throw new Exception("Terms property cannot be blank");
            dynamicParameters.Add("TermsVar_" + base.UniqueID, Terms, DbType.String);
            dynamicParameters.Add("ProjectIDVar_" + base.UniqueID, ProjectID, DbType.Int32);
        }
        public override string Where()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("	SELECT FileID FROM #Primary_AnnotationText");
            return builder.ToString();
        }
        public override string PreStatement()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("CREATE TABLE #Primary_AnnotationText (FileID Int Not Null)");
            // SearchMode is passed as the literal 0, while the project and terms go through the
            // suffixed parameters.
            builder.AppendLine("INSERT INTO #Primary_AnnotationText Exec FB__AnnotationTextSearch @ProjectID=@ProjectIDVar_" + base.UniqueID + ", @Term=@TermsVar_" + base.UniqueID + ", @SearchMode = 0");
            return builder.ToString();
        }
        public override string PostStatement()
        {
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("DROP TABLE #Primary_AnnotationText");
            return builder.ToString();
        }
    }
}
