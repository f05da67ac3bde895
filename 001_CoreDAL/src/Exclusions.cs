/*
 * Decides whether a user may keep trying to log in by counting that user's login errors from the
 * last 20 minutes against the try limit stored in Options. When the limit is reached it sets the
 * user's Location in Users to 1 and returns false; otherwise it returns true.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Data;
using Core.Models;
using Dapper;

namespace Core.DAL
{
    public static class Exclusions
    {
        public static bool CheckNumberOfLoginErrors(string sqlconn, string username)
        {
            // A blank connection string or user name returns false without touching the database.
            if (string.IsNullOrWhiteSpace(sqlconn) || string.IsNullOrWhiteSpace(username))
            {
                return false;
            }
            else
            {
                using (var cn = new SqlConnection(sqlconn))
                {
                    var timeago = DateTime.Now.AddMinutes(-20);
                    // The first 8 characters of a new GUID suffix both parameter names, and the
                    // SQL below is built with the same suffix so the names match.
                    var guid = Guid.NewGuid().ToString().Substring(0, 8);
                    var param = new DynamicParameters();

                    param.Add("UserName_" + guid, username, DbType.String);
                    param.Add("ErrorDate_" + guid, timeago, DbType.DateTime);

                    // A limit of 0 or less, or no Options value, leaves @Locked at 0; with a limit
                    // of 3, three errors in the window give 1.
                    string sql = @"DECLARE @Locked bit = 0;
                                DECLARE @Errors int = 0;
                                DECLARE @Tries int = 0;

                                SET @Tries = (Select [NumLoginTries] from Options)
                                SET @Errors = (SELECT COUNT(LoginErrorID) FROM LoginErrors WHERE UserName = @UserName_" + guid + " AND ErrorDate > @ErrorDate_" + guid + @")

                                IF @Tries > 0
                                    IF @Errors >= @Tries
	                                    SET @Locked = 1
                                    ELSE
	                                    SET @Locked = 0

                                SELECT @Locked";
                    bool locked = cn.Query<bool>(sql, param).FirstOrDefault();

                    if (locked)
                    {
                        string update = @"UPDATE Users SET Location = 1 WHERE UserName = @username";
                        cn.Execute(update, new
                        {
                            username
                        });
                        return false;
                    }
                    return true;
                }
            }
        }
    }
}
