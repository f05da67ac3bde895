using System.Data.SqlClient;
using System.Linq;
using Core.Models;
using Dapper;

namespace Core.DAL.Factories
{
    public class ProjectFactory
    {
        public Project GetProject_By_ProjectID(long projectID, string sqlconn)
        {
            using (var conn = new SqlConnection(sqlconn))
            {
                return conn.Query<Project>("SELECT * FROM Projects WHERE ProjectID = @ProjectID", new { ProjectID = projectID }).FirstOrDefault();
            }
        }
    }
}
