/*
 * Checks that a SQL Server connection string works by opening and closing a connection; any
 * failure surfaces as an exception to the caller.
 */
using System.Data.SqlClient;

namespace RenvoTec.Helpers
{
    public static class Helper
    {
        public static void TestSQLConnection(string sqlConnectionString)
        {
            using (var connection = new SqlConnection(sqlConnectionString))
            {
                connection.Open();
                connection.Close();
            }
        }
    }
}
