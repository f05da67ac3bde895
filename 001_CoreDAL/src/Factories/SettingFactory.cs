using System.Data.SqlClient;
using System.Linq;
using Core.Models;
using Dapper;

namespace Core.DAL.Factories
{
    public class SettingFactory
    {
        /// <summary>
        /// The system setting stored under the key, or null when there is none.
        /// </summary>
        public Setting GetSetting(string propertyKey, string sqlconn)
        {
            using (var conn = new SqlConnection(sqlconn))
            {
                return conn.Query<Setting>("SELECT * FROM Settings WHERE PropertyKey = @PropertyKey", new { PropertyKey = propertyKey }).FirstOrDefault();
            }
        }
    }
}
