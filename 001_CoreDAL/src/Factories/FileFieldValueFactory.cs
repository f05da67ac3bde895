/*
 * Stores and reads per-file field values, kept in four tables by value type: string, integer,
 * decimal and date. Writes and deletes run on a connection and transaction the caller supplies, so
 * they join the caller's unit of work. Reads open their own connection from a connection string.
 * Saving picks the table from the runtime type of the value and upserts one row per FileID and
 * FieldID pair, while reading gathers rows from all four tables into one list. Each method puts
 * its query in the shared sql field or in a local before running it.
 */
using Core.Models;
using Dapper;
using CyreRa;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace Core.DAL.Factories
{
    public class FileFieldValueFactory
    {
        bool test = false;
        string sql = string.Empty;
        /// <summary>
        /// Upserts the value into the table that matches its runtime type and returns the same
        /// object it was given. A value of none of the four handled types writes nothing and is
        /// returned as is. The caller owns the connection and transaction and must commit them.
        /// </summary>
        public FileFieldValueBase AddFileFieldValue(FileFieldValueBase fileFieldValue, SqlConnection connection, SqlTransaction transaction)
        {
            if (test) return null;
            if (fileFieldValue is FileFieldString)
            {
                FileFieldString fileFieldString = fileFieldValue as FileFieldString;
                // Turns non-breaking spaces (char 160) into ordinary spaces before saving. A null
                // StringValue stays null and is saved as such.
                fileFieldString.StringValue = fileFieldString.StringValue?.Replace(Convert.ToChar(160), Convert.ToChar(32));
                // Inserts when no row exists for the pair; otherwise it updates only when the
                // stored value differs. Under standard SQL NULL comparison, a NULL on either side
                // makes <> not true, so such a row is left unchanged.
                sql = @"IF NOT EXISTS (SELECT FileID, FieldID FROM [FileFieldString] WHERE FileID = @FileID AND FieldID = @FieldID)
                            INSERT INTO [FileFieldString](FileID,FieldID, StringValue) VALUES(@FileID, @FieldID, @StringValue)
                        ELSE
                            UPDATE [FileFieldString] SET StringValue =@StringValue WHERE FileID = @FileID AND FieldID = @FieldID AND StringValue <> @StringValue";
                // The statement returns no rows, so the FirstOrDefault result is discarded and the
                // call only runs the SQL inside the transaction.
                connection.Query<int>(sql,
                        new
                        {
                            FileID = fileFieldString.FileID,
                            FieldID = fileFieldString.FieldID,
                            StringValue = fileFieldString.StringValue
                        }, transaction).FirstOrDefault();
            }
            else if (fileFieldValue is FileFieldInteger)
            {
                FileFieldInteger fileFieldInteger = fileFieldValue as FileFieldInteger;
                sql = @"IF NOT EXISTS (SELECT FileID, FieldID FROM [FileFieldInteger] WHERE FileID = @FileID AND FieldID = @FieldID)
                            INSERT INTO [FileFieldInteger] (FileID, FieldID, IntegerValue) VALUES(@FileID, @FieldID, @IntegerValue)
                        ELSE
                            UPDATE [FileFieldInteger] SET IntegerValue = @IntegerValue WHERE FileID = @FileID AND FieldID = @FieldID AND IntegerValue <> @IntegerValue";
                connection.Query<int>(sql,
                        new
                        {
                            FileID = fileFieldInteger.FileID,
                            FieldID = fileFieldInteger.FieldID,
                            IntegerValue = fileFieldInteger.IntegerValue
                        }, transaction).FirstOrDefault();
            }
            else if (fileFieldValue is FileFieldDecimal)
            {
                FileFieldDecimal fileFieldDecimal = fileFieldValue as FileFieldDecimal;
                sql = @"IF NOT EXISTS (SELECT FileID, FieldID FROM [FileFieldDecimal] WHERE FileID = @FileID AND FieldID = @FieldID)
                            INSERT INTO [FileFieldDecimal] (FileID, FieldID, DecimalValue) VALUES(@FileID, @FieldID, @DecimalValue)
                        ELSE
                            UPDATE [FileFieldDecimal] SET DecimalValue = @DecimalValue WHERE FileID = @FileID AND FieldID = @FieldID AND DecimalValue <> @DecimalValue";
                connection.Query<int>(sql,
                        new
                        {
                            FileID = fileFieldDecimal.FileID,
                            FieldID = fileFieldDecimal.FieldID,
                            DecimalValue = fileFieldDecimal.DecimalValue
                        }, transaction).FirstOrDefault();
            }
            else if (fileFieldValue is FileFieldDate)
            {
                FileFieldDate fileFieldDate = fileFieldValue as FileFieldDate;
                sql = @"IF NOT EXISTS (SELECT FileID, FieldID FROM [FileFieldDate] WHERE FileID = @FileID AND FieldID = @FieldID)
                            INSERT INTO [FileFieldDate] (FileID, FieldID, DateValue) VALUES(@FileID, @FieldID, @DateValue)
                        ELSE
                            UPDATE [FileFieldDate] SET DateValue = @DateValue WHERE FileID = @FileID AND FieldID = @FieldID AND DateValue <> @DateValue";
                connection.Query<int>(sql,
                        new
                        {
                            FileID = fileFieldDate.FileID,
                            FieldID = fileFieldDate.FieldID,
                            DateValue = fileFieldDate.DateValue
                        }, transaction).FirstOrDefault();
            }

            return fileFieldValue;
        }

        /// <summary>
        /// Collects every value stored for one file in the order string, integer, decimal, date,
        /// with Dapper mapping each row to its concrete type. A file with no values gives an empty
        /// list, not null.
        /// </summary>
        public List<FileFieldValueBase> GetFileFieldValues(long FileID, string sqlconn)
        {
            if (test) return null;
            List<FileFieldValueBase> returnlst = new List<FileFieldValueBase>();
            using (SqlConnection conn = new SqlConnection(sqlconn))
            {
                // The connection is never opened explicitly; Dapper opens a closed connection for
                // each query and closes it again afterwards.
                sql = @"SELECT FileID, FieldID, StringValue FROM [FileFieldString] WHERE FileID = @FileID";

                returnlst.AddRange(conn.Query<FileFieldString>(sql,
                new
                {
                    FileID = FileID
                }).ToList());

                sql = @"SELECT FileID, FieldID, IntegerValue FROM [FileFieldInteger] WHERE FileID = @FileID";

                returnlst.AddRange(conn.Query<FileFieldInteger>(sql,
                new
                {
                    FileID = FileID
                }).ToList());

                sql = @"SELECT FileID, FieldID, DecimalValue FROM [FileFieldDecimal] WHERE FileID = @FileID";

                returnlst.AddRange(conn.Query<FileFieldDecimal>(sql,
                new
                {
                    FileID = FileID
                }).ToList());

                sql = @"SELECT FileID, FieldID, DateValue FROM [FileFieldDate] WHERE FileID = @FileID";

                returnlst.AddRange(conn.Query<FileFieldDate>(sql,
                new
                {
                    FileID = FileID
                }).ToList());
            }
            return returnlst;
        }

        /// <summary>
        /// Sums one decimal field over the files whose RemoteID equals the given FileID and whose
        /// Status is 1, and returns the sum as text. SUM yields NULL when no row matches, which
        /// arrives as null and is turned into "0". For example, a file with no related active files
        /// gives "0".
        /// </summary>
        public string GetSumRelatedFileField(long FileID, long FieldID, string sqlconn)
        {
            if (test) return null;

            string result = string.Empty;
            using (SqlConnection conn = new SqlConnection(sqlconn))
            {
                sql = @"SELECT SUM(DecimalValue) FROM FileFieldDecimal where FileID in (Select FileID FROM [File] where RemoteID = @FileID AND Status = 1) and FieldID = @FieldID";
                result = conn.Query<string>(sql,
                new
                {
                    FileID = FileID,
                    FieldID = FieldID
                }).FirstOrDefault();
                
            }
            return string.IsNullOrWhiteSpace(result) ? "0" : result;
        }

        /// <summary>
        /// Clears a field for a file from all four value tables in one batch, so the caller need
        /// not know the field's type. A table with no matching row is simply left unaffected, and
        /// the whole batch runs in the caller's transaction.
        /// </summary>
        public void DeleteFileFieldValue(long fileId, long fieldId, SqlConnection connection, SqlTransaction transaction)
        {
            string sql = "DELETE FROM FileFieldString WHERE FileID = @FileID AND FieldID = @FieldID; " +
                         "DELETE FROM FileFieldInteger WHERE FileID = @FileID AND FieldID = @FieldID; " +
                         "DELETE FROM FileFieldDecimal WHERE FileID = @FileID AND FieldID = @FieldID; " +
                         "DELETE FROM FileFieldDate WHERE FileID = @FileID AND FieldID = @FieldID;";

            connection.Execute(sql, new { FileID = fileId, FieldID = fieldId }, transaction);
        }
    }
}
