/*
 * Keeps a single text note per file in the FileNote table, keyed only by FileID. Saving and
 * deleting use the caller's connection and transaction, while reading opens its own connection
 * from a connection string.
 */
using Core.Models;
using Dapper;
using CyreRa;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace Core.DAL.Factories
{
    public class FileNoteFactory
    {
        public FileNote AddFileNote(FileNote fileNote, SqlConnection connection, SqlTransaction transaction)
        {
            // Inserts the first note for a file; otherwise it overwrites the note only when the
            // text differs. A NULL on either side leaves the row unchanged under standard NULL
            // comparison.
            string sql = @"IF NOT EXISTS (SELECT FileID FROM [FileNote] WHERE FileID = @FileID)
                            INSERT INTO [FileNote](FileID,Value) VALUES(@FileID, @Value)
                        ELSE
                            UPDATE [FileNote] SET Value =@Value WHERE FileID = @FileID AND Value <> @Value";
            connection.Query<int>(sql,
                new
                {
                    FileID = fileNote.FileID,
                    Value = fileNote.Value
                }, transaction).FirstOrDefault();
            return fileNote;
        }

        /// <summary>
        /// Returns a list, which is empty when the file has no note.
        /// </summary>
        public List<FileNote> GetFileNote(long FileID, string sqlconn)
        {
            List<FileNote> returnlst = new List<FileNote>();
            using (SqlConnection conn = new SqlConnection(sqlconn))
            {
                string sql = @"SELECT FileID, Value FROM [FileNote] WHERE FileID = @FileID";

                returnlst.AddRange(conn.Query<FileNote>(sql,
                new
                {
                    FileID = FileID
                }).ToList());
            }
            return returnlst;
        }

        public void DeleteFileNote(long fileId, SqlConnection connection, SqlTransaction transaction)
        {
            connection.Execute("DELETE FROM FileNote WHERE FileID = @FileID", new { FileID = fileId }, transaction);
        }
    }
}
