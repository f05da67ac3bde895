/*
 * Reads and writes file records and their per-field values in a SQL Server database through Dapper
 * and ADO.NET. Saving sends a file with FileID 0 to an insert. Any other file goes to an update,
 * followed by a separate cleanup of blank string values; both paths write the File table, the
 * typed field-value tables and notes, and call the FB_Files_Save procedure. DeleteFile sets a
 * file's status in one transaction, first clearing dependent rows according to that status.
 * Searches are assembled as SQL text from the filter's criteria (pre-statements, a paged pivot
 * select, post-statements) and run either for a list of file IDs (FindFiles, then GetFiles) or for
 * a DataSet. The test flag, once set by GetSQLQueryTest, makes several methods return before
 * opening a connection for the rest of the instance's life.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Linq;
using System.Text;
using Dapper;
using CyreRa;
using Core.Models;
using Core.Models.Enums;
using Core.Models.Filters;
using Core.Models.Interfaces;
using CommandType = System.Data.CommandType;
using FileSearchCriteria = CyreRa.FileSearchCriteria;

namespace Core.DAL.Factories
{
    /// <summary>
    /// Instances keep the test flag between calls, so its effect reaches every later call on the
    /// same instance; the other factories and helpers used here are created fresh inside each
    /// method.
    /// </summary>
    public class FileFactory
    {
        /// <summary>
        /// Set to true only by GetSQLQueryTest and never cleared. While it is true, DeleteFile
        /// returns 0, GetFile returns null, AddFile and UpdateFile return null after stamping
        /// dates, and RemoveBlankFileFieldValues does nothing, all before any connection opens.
        /// GetFiles, FindFiles and GetDataset_From_FileSearchCriterias do not read it.
        /// </summary>
        private bool test = false;
        /// <summary>
        /// Returned by GetSQLQueryTest; GetFile and GetFiles declare locals of the same name, which
        /// hide this field inside them.
        /// </summary>
        private string sql = string.Empty;
        private string WhereClause = string.Empty;
        /// <summary>
        /// Line break placed between the pre-statement, main select and post-statement text in
        /// FindFiles and GetDataset_From_FileSearchCriterias, so the last line of one part never
        /// runs into the first line of the next.
        /// </summary>
        private readonly string cr = "\r\n";
        private readonly string tab = "\t";

        //used to find all the statements necessary to build the dataset for the filefieldlist
        public string GetSQLQueryTest(FileFilter fileFilter, bool files, string sqlconn)
        {
            // Turning the flag on first makes the DeleteFile or GetFile call below return before
            // opening a connection; GetFiles does not check the flag and still queries the
            // database. The flag stays on for every later call on this instance.
            test = true;

            // A Deleted status takes precedence over the files argument: DeleteFile is tried and
            // neither lookup runs.
            if (fileFilter.Status == FileStatus.Deleted)
            {
                DeleteFile(fileFilter, sqlconn);
                return sql;
            }
            if (files)
            {
                GetFiles(fileFilter, sqlconn);
            }
            else
            {
                GetFile(fileFilter, sqlconn);
            }
            return sql;
        }

        private string GetSelectString()
        {
            return "SELECT f.FileID, f.ProjectID, f.CreatedById, f.CreatedDate, f.ModifiedById, f.ModifiedDate, f.BoxID, f.FilePtr, f.[Status], f.DestructionDate, f.RemotedID, f.StartedDate, f.CheckDone, f.Locked, f.LabelPrintedDate, FileNote.Value as Notes ";
        }

        private string GetFromString()
        {
            return "FROM [File] f ";
        }

        /// <summary>
        /// Applies fileFilter.Status to one file in a single transaction and returns its FileID, or
        /// 0 when FileID is 0 or the test flag is set. It also serves statuses other than Deleted:
        /// Deleted clears the file's dependent rows and its remote children, Archived clears only
        /// its clipboard rows, and every status except Archived removes its field values. The File
        /// and Files tables then both get the new status, the server time and UserID as modifier.
        /// </summary>
        public long DeleteFile(FileFilter fileFilter, string sqlconn)
        {
            if (fileFilter == null)
            {
                throw new ArgumentNullException("fileFilter");
            }

            // A FileID of 0 counts as nothing to do rather than an error, so the caller gets 0
            // back and no connection is opened.
            if (fileFilter.FileID == 0)
                return 0;
            if (test)
                return 0;

            using (var sqlConnection = new SqlConnection(sqlconn))
            {
                sqlConnection.Open();

                // Every statement below passes this transaction, so a failure at any step rolls
                // back all of this method's own statements together. The catch rethrows as
                // InvalidOperationException, with the original exception as the inner one.
                using (var transaction = sqlConnection.BeginTransaction())
                {
                    try
                    {
                        // delete documents
                        const string sql1 = "SELECT DocumentID from Document WHERE FileID = @FileID AND Status NOT IN (0,7)";
                        // Dapper buffers the IDs by default, so the list is complete before the
                        // loop starts. Only documents whose status is neither 0 nor 7 are picked.
                        var documentIDs = sqlConnection.Query<long>(sql1, new { FileID = fileFilter.FileID }, transaction: transaction);
                        foreach (var documentID in documentIDs)
                        {
                            var documentFilter = new DocumentFilter
                            {
                                DocumentID = documentID,
                                Status = DocumentStatus.Deleted
                            };
                            // DocumentFactory.DeleteDocument receives only the connection string,
                            // not this connection or transaction, so each document delete runs on
                            // its own connection outside the transaction opened above. Its return
                            // value is not used.
                            var f = new DocumentFactory();
                            var i = f.DeleteDocument(documentFilter, sqlconn);
                        }


                        // The dependent-table cleanup and the remote-child deletes run only for a
                        // Deleted status; archiving keeps these rows.
                        if (fileFilter.Status == FileStatus.Deleted)
                        {
                            // CAR
                            const string sql10A = "DELETE FROM CAR WITH (ROWLOCK) WHERE FileID = @FileID";
                            // The statements below remove the file's rows from each dependent
                            // table in this order, before the status change at the end. The
                            // ROWLOCK hints ask SQL Server for row-level locks rather than coarser
                            // ones.
                            sqlConnection.Execute(sql10A,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Checklists
                            const string sql10C = "DELETE FROM Checklists WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10C,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Clipboard
                            const string sql10D = "DELETE FROM Clipboard WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10D,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // ExtraData
                            const string sql10E = "DELETE FROM ExtraData WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10E,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Reminders
                            const string sql10F = "DELETE FROM Reminders WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10F,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Requests
                            const string sql10G = "DELETE FROM Requests WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10G,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // FileComments
                            const string sql10H = "DELETE FROM FileComments WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10H,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // ExtendedProperties
                            const string sql10I = "DELETE FROM ExtendedProperties WITH (ROWLOCK) WHERE ObjectID = @FileID and ObjectType=5";
                            // ExtendedProperties is keyed by ObjectID plus ObjectType rather than
                            // FileID, so the ObjectType=5 condition limits the delete to rows of
                            // that type for this ID. Rows of other types that share the same
                            // numeric ID are left alone.
                            sqlConnection.Execute(sql10I,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Checkouts
                            const string sql10J = "UPDATE Checkouts WITH (ROWLOCK) SET CheckedIn = GetDate() WHERE FileID = @FileID";
                            // Checkouts are closed by stamping CheckedIn with the server time
                            // rather than removing the rows. The WHERE clause filters on FileID
                            // only, so every checkout row of the file gets the current time.
                            sqlConnection.Execute(sql10J,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // FileEditOrder
                            const string sql10K = "INSERT INTO FileEditOrder (ProjectID, FileID, EditDate) VALUES ((SELECT ProjectID FROM [File] WHERE FileID = @FileID), @FileID, GetDate())";
                            // Records the change in FileEditOrder. ProjectID is read from the File
                            // row by a subquery, and that row still exists at this point because
                            // the file row is only updated, never deleted.
                            sqlConnection.Execute(sql10K,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);

                            // Delete Any Remote Files
                            const string sql10N = "SELECT FileID FROM [File] WITH (READCOMMITTED) WHERE RemoteID = @FileID AND Status = 1";
                            // Finds files whose RemoteID points at this file and whose status is
                            // 1; each one is deleted in turn below.
                            var remoteFiles = sqlConnection.Query<long>(sql10N,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);
                            
                            // Each child gets a new FileFactory, with its own connection and
                            // transaction, and the child call repeats this same query, so chains
                            // of remote files are followed to any depth. A child's work commits on
                            // its own, separately from this transaction, while this transaction is
                            // still open.
                            foreach (var fileid in remoteFiles.ToList())
                            {
                                var childFileFilter = new FileFilter()
                                {
                                    FileID = fileid,
                                    Status = FileStatus.Deleted
                                };
                                var fileFactoryChild = new FileFactory();
                                fileFactoryChild.DeleteFile(childFileFilter,sqlconn);
                            }
                        }

                        // Archiving clears only the file's clipboard rows here. The Deleted branch
                        // above clears them too, and the two branches never both run.
                        if (fileFilter.Status == FileStatus.Archived)
                        {
                            // Clipboard
                            const string sql10R = "DELETE FROM Clipboard WITH (ROWLOCK) WHERE FileID = @FileID";
                            sqlConnection.Execute(sql10R,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);
                        }

                        // Field values are kept for archived files and removed for every other
                        // status, including Deleted. The four DELETE statements go to the server
                        // as one batch in a single Execute.
                        if (fileFilter.Status != FileStatus.Archived)
                        {
                            // FileFieldValues
                            const string sql10S = "DELETE FROM FileFieldString WHERE FileID = @FileID; DELETE FROM FileFieldInteger WHERE FileID = @FileID; DELETE FROM FileFieldDecimal WHERE FileID = @FileID; DELETE FROM FileFieldDate WHERE FileID = @FileID;";
                            sqlConnection.Execute(sql10S,
                                                  new { fileFilter.FileID },
                                                  transaction: transaction);
                        }

                        // mark file as deleted
                        const string sql10P = "UPDATE [File] WITH (ROWLOCK) SET ModifiedDate = GetDate(), ModifiedById = @UserID, Status = @Status WHERE FileID = @FileID";
                        // The status update comes last, after the dependent rows above. Dapper
                        // binds UserID, Status and FileID by name to the SQL parameters and sends
                        // the Status enum as its underlying integer.
                        sqlConnection.Execute(sql10P,
                                              new
                                              {
                                                  fileFilter.UserID,
                                                  fileFilter.Status,
                                                  fileFilter.FileID
                                              },
                                              transaction: transaction);

                        // The same status change, time and user are mirrored in the Files table,
                        // which names its modification columns DateChanged and ChangedBy.
                        const string sql10Q = "UPDATE [Files] WITH (ROWLOCK) SET DateChanged = GetDate(), ChangedBy = @UserID, Status = @Status WHERE FileID = @FileID";
                        sqlConnection.Execute(sql10Q,
                                              new
                                              {
                                                  fileFilter.UserID,
                                                  fileFilter.Status,
                                                  fileFilter.FileID
                                              },
                                              transaction: transaction);

                        // Nothing above is permanent until this commit; an exception thrown by the
                        // commit itself also reaches the catch and triggers the rollback.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not delete file", ex);
                    }
                }
            }
            // Returns the ID that was passed in, not a row count, so a call that reaches this line
            // always returns a nonzero value.
            return fileFilter.FileID;
        }

        /// <summary>
        /// Routes on FileID: 0 means a new file, and any other value means an update of an existing
        /// row. A null file throws ArgumentNullException without a parameter name. Returns the same
        /// File object the helpers worked on, with FileID filled in after an insert, or null in
        /// test mode.
        /// </summary>
        public File SaveFile(File file, string sqlconn)
        {
            if (file == null)
            {
                throw new ArgumentNullException();
            }
            File returnFile;

            if (file.FileID == 0)
            {
                returnFile = AddFile(file, sqlconn);
            }
            else
            {
                returnFile = UpdateFile(file, sqlconn);
                // Runs after UpdateFile has committed, on its own connection and transaction, so a
                // failure here leaves the update in place and surfaces as
                // InvalidOperationException. In test mode returnFile is null, which does no harm
                // because the helper returns before reading it.
                RemoveBlankFileFieldValues(returnFile, sqlconn); 
            }
            return returnFile;
        }

        /// <summary>
        /// Inserts the file, its field values and its notes, then calls FB_Files_Insert and
        /// FB_Files_Save, all in one transaction. Any failure rolls everything back and throws
        /// InvalidOperationException wrapping the cause. The created and modified dates are
        /// overwritten with local time before the test check, so the caller's object changes even
        /// in test mode.
        /// </summary>
        private File AddFile(File file, string sqlconn)
        {
            file.CreatedDate = DateTime.Now;
            file.ModifiedDate = DateTime.Now;
            const string sql1 = @"
                INSERT INTO [File] (ProjectID, CreatedById, CreatedDate, ModifiedById, ModifiedDate, BoxID, FilePtr, Status, DestructionDate, RemoteID, StartedDate, CheckDone, Locked, LabelPrintedDate)
                VALUES(@ProjectId, @CreatedById, @CreatedDate, @ModifiedById, @ModifiedDate, @BoxId, @FilePtr, @Status, @Destruction, @RemoteId, @DateStarted, @CheckDone, @Locked, @LabelPrinted) 
                
 SELECT SCOPE_IDENTITY()";
            if (test)
                return null;

            using (var sqlConnection = new SqlConnection(sqlconn))
            {
                sqlConnection.Open();

                using (var transaction = sqlConnection.BeginTransaction())
                {
                    try
                    {
                        // The SELECT SCOPE_IDENTITY() after the INSERT returns the new identity in
                        // the same batch, and FirstOrDefault takes it as the new FileID. Every
                        // insert below depends on that ID.
                        file.FileID = sqlConnection.Query<int>(sql1
                            , new
                            {
                                file.ProjectId,
                                CreatedById = file.CreatedByID,
                                file.CreatedDate,
                                ModifiedById = file.ModifiedByID,
                                file.ModifiedDate,
                                file.BoxId,
                                file.FilePtr,
                                file.Status,
                                file.Destruction,
                                file.RemoteId,
                                file.DateStarted,
                                file.CheckDone,
                                file.Locked,
                                file.LabelPrinted
                            }, transaction).FirstOrDefault();

                        var fileFieldValueFactory = new FileFieldValueFactory();
                        // Each field value is stamped with the new FileID before it is written on
                        // the same connection and transaction.
                        foreach (FileFieldValueBase fileFieldValue in file.FileFieldValues)
                        {
                            fileFieldValue.FileID = file.FileID;
                            fileFieldValueFactory.AddFileFieldValue(fileFieldValue, sqlConnection, transaction);
                        }

                        var fileNoteFactory = new FileNoteFactory();
                        var allFileNotes = String.Empty;
                        // allFileNotes is overwritten on each pass, so it ends up holding only the
                        // last note's Value: with notes "a" then "b" it is "b", and with no notes
                        // it stays empty. That single value is what FB_Files_Save receives as
                        // Notes.
                        foreach (var fileNote in file.FileNotes)
                        {
                            fileNote.FileID = file.FileID;
                            fileNoteFactory.AddFileNote(fileNote, sqlConnection, transaction);
                            allFileNotes = fileNote.Value;
                        }

                        var param = new { file.FileID, file.ProjectId};
                        // FB_Files_Insert runs before FB_Files_Save and takes only the new FileID
                        // and ProjectId; UpdateFile calls only the save procedure.
                        sqlConnection.Query("FB_Files_Insert", param, transaction, commandType: CommandType.StoredProcedure);


                        // file.Field is read at indexes 1 to 20, so it must hold at least 21
                        // entries. A shorter array throws IndexOutOfRangeException, which the
                        // catch turns into a rollback and an InvalidOperationException. Index 0 is
                        // not sent.
                        var param2 = new
                        {
                            file.FileID,
                            file.ProjectId,
                            Status = file.Status,
                            Notes = allFileNotes,
                            ChangedDate = file.DateChanged,
                            file.Destruction,
                            Field1 = file.Field[1],
                            Field2 = file.Field[2],
                            Field3 = file.Field[3],
                            Field4 = file.Field[4],
                            Field5 = file.Field[5],
                            Field6 = file.Field[6],
                            Field7 = file.Field[7],
                            Field8 = file.Field[8],
                            Field9 = file.Field[9],
                            Field10 = file.Field[10],
                            Field11 = file.Field[11],
                            Field12 = file.Field[12],
                            Field13 = file.Field[13],
                            Field14 = file.Field[14],
                            Field15 = file.Field[15],
                            Field16 = file.Field[16],
                            Field17 = file.Field[17],
                            Field18 = file.Field[18],
                            Field19 = file.Field[19],
                            Field20 = file.Field[20],
                            file.BoxId,
                            file.DateStarted,
                            file.ChangedBy,
                            file.LabelPrinted,
                            file.FilePtr,
                            file.SaveStyle,
                            file.RemoteId
                        };

                        sqlConnection.Query("FB_Files_Save", param2, transaction, commandType: CommandType.StoredProcedure);

                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not save file", ex);
                    }
                    
                }
            }

            return file;
        }

        /// <summary>
        /// Copies the text at fieldValues[FieldNumber] into the typed value property of a field
        /// value, or flags the value for deletion when that text is null or empty. FieldNumber must
        /// be a valid index into fieldValues. A non-empty text leaves SyncFlag as it was, and a
        /// value of any other subtype is left untouched.
        /// </summary>
        private void SyncFileFieldValue(FileFieldValueBase fileFieldValue, string[] fieldValues )
        {
            // set fileFieldValue field to fileNewFieldValue if fileNewFieldValue is not empty or null
            // set fileFieldValue's to sync delete if fileNewFieldValue is empty or null

            string fileFieldValueString = fieldValues[fileFieldValue.FieldNumber];

            if (fileFieldValue is FileFieldString)
            {
                FileFieldString fileFieldString = fileFieldValue as FileFieldString;
                if (!string.IsNullOrEmpty(fileFieldValueString))
                    fileFieldString.StringValue = fileFieldValueString;
                else
                    fileFieldValue.SyncFlag = ObjectSyncFlag.Delete;
            } 
            else if (fileFieldValue is FileFieldInteger)
            {
                FileFieldInteger fileFieldInteger = fileFieldValue as FileFieldInteger;
                // Convert.ToInt32 parses with the current culture. It throws FormatException on
                // text such as "abc" and OverflowException past the int range; in UpdateFile
                // either exception reaches the catch and rolls the update back. For example, "42"
                // gives IntegerValue 42.
                if (!string.IsNullOrEmpty(fileFieldValueString))
                    fileFieldInteger.IntegerValue = Convert.ToInt32(fileFieldValueString);
                else
                    fileFieldValue.SyncFlag = ObjectSyncFlag.Delete;
            }
            else if (fileFieldValue is FileFieldDecimal)
            {
                FileFieldDecimal fileFieldDecimal = fileFieldValue as FileFieldDecimal;
                // Convert.ToDecimal uses the current culture's decimal separator, so whether "1.5"
                // or "1,5" parses as one and a half depends on the thread culture.
                if (!String.IsNullOrEmpty(fileFieldValueString))
                    fileFieldDecimal.DecimalValue = Convert.ToDecimal(fileFieldValueString);
                else
                    fileFieldValue.SyncFlag = ObjectSyncFlag.Delete;
            }
            else if(fileFieldValue is FileFieldDate)
            {
                FileFieldDate fileFieldDate = fileFieldValue as FileFieldDate;
                // Convert.ToDateTime also parses with the current culture, so the day and month
                // order expected in the text follows that culture; unparsable text throws
                // FormatException.
                if (!string.IsNullOrEmpty(fileFieldValueString))
                    fileFieldDate.DateValue = Convert.ToDateTime(fileFieldValueString);
                else
                    fileFieldValue.SyncFlag = ObjectSyncFlag.Delete;
            }
        }


        /// <summary>
        /// Updates the File row, syncs and writes each field value, writes or deletes notes and
        /// calls FB_Files_Save, all in one transaction. Any failure rolls everything back and
        /// throws InvalidOperationException whose message includes the inner message. ModifiedDate
        /// is set to local time before the test check.
        /// </summary>
        private File UpdateFile(File file, string sqlconn)
        {
            file.ModifiedDate = DateTime.Now;
            const string sql1 =
                @"UPDATE [File] SET ProjectID = @ProjectID, CreatedById = @CreatedByID, CreatedDate = @CreatedDate, ModifiedById = @ModifiedByID, ModifiedDate = @ModifiedDate, BoxID = @BoxID, FilePtr = @FilePtr, Status = @Status, DestructionDate = @Destruction, RemoteID = @RemoteID, CheckDone = @CheckDone, Locked = @LockedBy, LabelPrintedDate = @LabelPrinted WHERE FileID = @FileID";

            if (test)
                return null;

            using (var sqlConnection = new SqlConnection(sqlconn))
            {
                sqlConnection.Open();

                using (var transaction = sqlConnection.BeginTransaction())
                {
                    try
                    {
                        // Dapper runs the UPDATE; FirstOrDefault on its empty result yields null,
                        // which is discarded, so nothing is read back.
                        sqlConnection.Query(sql1
                            , new
                            {
                                file.ProjectId,
                                CreatedById = file.CreatedByID,
                                file.CreatedDate,
                                ModifiedById = file.ModifiedByID,
                                file.ModifiedDate,
                                file.BoxId,
                                file.FilePtr,
                                file.Status,
                                file.Destruction,
                                file.RemoteId,
                                file.CheckDone,
                                file.LockedBy,
                                file.LabelPrinted,
                                file.FileID
                            }, transaction).FirstOrDefault();

                        var fileFieldValueFactory = new FileFieldValueFactory();
                        // Each value is first refreshed from file.Field by its FieldNumber. Empty
                        // text turns it into a delete by FileID and FieldID. Anything else goes
                        // through AddFileFieldValue, the same call AddFile uses for new values.
                        // The value's own FileID is used here, not file.FileID.
                        foreach (FileFieldValueBase fileFieldValue in file.FileFieldValues)
                        {
                            SyncFileFieldValue(fileFieldValue, file.Field);
                            if (fileFieldValue.SyncFlag == ObjectSyncFlag.Delete)
                            {
                                fileFieldValueFactory.DeleteFileFieldValue(fileFieldValue.FileID, fileFieldValue.FieldID, sqlConnection, transaction);
                            }
                            else
                            {
                                fileFieldValueFactory.AddFileFieldValue(fileFieldValue, sqlConnection, transaction);
                            }
                        }

                        var allFileNotes = String.Empty;
                        var fileNoteFactory = new FileNoteFactory();
                        foreach (var fileNote in file.FileNotes)
                        {
                            // A note flagged for deletion is removed through DeleteFileNote, which
                            // receives only the note's FileID. Every other note is written with
                            // AddFileNote and, as in AddFile, the last one written supplies the
                            // Notes text sent to FB_Files_Save.
                            if (fileNote.SyncFlag == ObjectSyncFlag.Delete)
                            {
                                fileNoteFactory.DeleteFileNote(fileNote.FileID, sqlConnection, transaction);
                            }
                            else
                            {
                                fileNoteFactory.AddFileNote(fileNote, sqlConnection, transaction);
                                allFileNotes = fileNote.Value;
                            }
                        }

                        // Same payload as in AddFile, with LockedBy added. It reads file.Field at
                        // indexes 1 to 20, so that array needs at least 21 entries here too. There
                        // is no FB_Files_Insert call on update.
                        var param2 = new
                        {
                            file.FileID,
                            file.ProjectId,
                            Status = file.Status,
                            Notes = allFileNotes,
                            ChangedDate = file.DateChanged,
                            file.Destruction,
                            Field1 = file.Field[1],
                            Field2 = file.Field[2],
                            Field3 = file.Field[3],
                            Field4 = file.Field[4],
                            Field5 = file.Field[5],
                            Field6 = file.Field[6],
                            Field7 = file.Field[7],
                            Field8 = file.Field[8],
                            Field9 = file.Field[9],
                            Field10 = file.Field[10],
                            Field11 = file.Field[11],
                            Field12 = file.Field[12],
                            Field13 = file.Field[13],
                            Field14 = file.Field[14],
                            Field15 = file.Field[15],
                            Field16 = file.Field[16],
                            Field17 = file.Field[17],
                            Field18 = file.Field[18],
                            Field19 = file.Field[19],
                            Field20 = file.Field[20],
                            file.BoxId,
                            file.DateStarted,
                            file.ChangedBy,
                            file.LabelPrinted,
                            file.FilePtr,
                            file.SaveStyle,
                            file.RemoteId,
                            file.LockedBy
                        };



                        sqlConnection.Query("FB_Files_Save", param2, transaction, commandType: CommandType.StoredProcedure);

                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not update file:" + ex.Message, ex);
                    }
                }
            }

            return file;
        }

        /// <summary>
        /// Deletes this file's FileFieldString rows whose StringValue is exactly the empty string.
        /// Whitespace-only strings and NULLs do not match and are kept, and the other value tables
        /// are not touched.
        /// </summary>
        private void RemoveBlankFileFieldValues(File file, string sqlconn)
        {
            const string sql4 = "DELETE FROM FileFieldString WHERE FileID = @FileID AND StringValue=''";
            if (test)
                return;

            using (var sqlConnection = new SqlConnection(sqlconn))
            {
                sqlConnection.Open();

                using (var transaction = sqlConnection.BeginTransaction())
                {
                    try
                    {
                        // A DELETE returns nothing to read, so Query<int> here only executes the
                        // statement inside the transaction.
                        sqlConnection.Query<int>(sql4, new { file.FileID }, transaction);
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not remove blank FileFieldStrings:" + ex.Message, ex);
                    }
                }
            }
        }

        private void SetWhereClause(FileFilter fileFilter)
        {
            if (fileFilter.ProjectID > 0)
                WhereClause += string.Format("AND f.ProjectID = {0} ", fileFilter.ProjectID);

            if (fileFilter.BoxID > 0) WhereClause += string.Format("AND f.BoxID = {0} ", fileFilter.BoxID);

            if (fileFilter.FilePtr > 0) WhereClause += string.Format("AND f.FilePtr = {0} ", fileFilter.FilePtr);

            if (fileFilter.RemoteID > 0) WhereClause += string.Format("AND f.RemoteID = {0} ", fileFilter.RemoteID);

            if (fileFilter.DestructionDateFrom != default(DateTime)) WhereClause += string.Format("f.DestructionDate >= {0} ", fileFilter.DestructionDateFrom);

            if (fileFilter.DestructionDateTo != default(DateTime)) WhereClause += string.Format("f.DestructionDate <= {0} ", fileFilter.DestructionDateTo);

            if (fileFilter.DateCreatedFrom != default(DateTime)) WhereClause += string.Format("f.CreatedDate >= {0} ", fileFilter.DateCreatedFrom);

            if (fileFilter.DateCreatedTo != default(DateTime)) WhereClause += string.Format("f.CreatedDate <= {0} ", fileFilter.DateCreatedTo);

            if (fileFilter.DateChangedFrom != default(DateTime)) WhereClause += string.Format("f.ModifiedDate >= {0} ", fileFilter.DateChangedFrom);

            if (fileFilter.DateChangedTo != default(DateTime)) WhereClause += string.Format("f.ModifiedDate <= {0} ", fileFilter.DateChangedTo);

            if (fileFilter.LabelPrintedFrom != default(DateTime)) WhereClause += string.Format("f.LabelPrintedDate >= {0} ", fileFilter.LabelPrintedFrom);

            if (fileFilter.LabelPrintedTo != default(DateTime)) WhereClause += string.Format("f.LabelPrintedDate <= {0} ", fileFilter.LabelPrintedTo);

            if (fileFilter.ArchiveID > 0)
                WhereClause += " ";

            if (fileFilter.UserID > 0)
            {
            }
        }


        /// <summary>
        /// Loads one File by FileID, with the File table's columns only; field values and notes are
        /// not filled in. Returns null when no row matches, because FirstOrDefault replaces the
        /// File created below, and also null in test mode. Any failure, including a null
        /// fileFilter, comes back as InvalidOperationException.
        /// </summary>
        public File GetFile(FileFilter fileFilter, string sqlconn)
        {
            const string sql = "SELECT FileID, ProjectID, CreatedById, CreatedDate, ModifiedById, ModifiedDate, BoxID, FilePtr, [Status], DestructionDate, RemoteID, StartedDate, CheckDone, Locked, LabelPrintedDate FROM [File] WHERE FileID = @FileID";
            if (test)
                return null;
            File file = new File();
            using (SqlConnection connection = new SqlConnection(sqlconn))
            {
                connection.Open();

                try
                {
                    file = connection.Query<File>(sql, new {fileFilter.FileID}).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new InvalidOperationException("Could not get file", ex);
                }
            }
            return file;
        }

        /// <summary>
        /// Builds the main search SELECT without running it. An inner query over File adds the user
        /// name, notes, an optional sort join, ROW_NUMBER and COUNT(*) OVER(), filtered by the
        /// criteria. An outer query joins one PIVOT per value type to turn field rows into columns
        /// named Field{FieldNumber}, then applies an optional RowNum range and ORDER BY. Criteria
        /// parameters are not bound here; callers build them separately with BuildParameters.
        /// </summary>
        public string GetFilesSQL_Inside_Select(FileFilter fileFilter, List<Field> fieldList, bool fileFieldValuesTrimmed = false)
        {
            StringBuilder sbFileLevelFilters = new StringBuilder();
            StringBuilder sbBlockLevelFilters = new StringBuilder();

            //loop thru filters
            FileSearchCriteria.FieldSortCriteria fileSortCriteria = null;

            // File-level criteria are joined into one condition, with AND lines between them.
            // Other criteria become subquery tests, each starting with AND. A non-file-level
            // criterion with a PhraseType outside the four handled adds nothing. Any criterion of
            // either level that is a FieldSortCriteria also sets the sort, and a later one
            // replaces an earlier one.
            foreach (var criteria in fileFilter.FileSearchCriterias)
            {
                if (criteria.IsFileLevel != true)
                {
                    if (criteria.PhraseType == FileSearchCriteriaPhraseType.Match)
                    {
                        // For example, a Match criterion whose Where() returns a select of FileIDs
                        // yields "AND F.FileID IN (" followed by that text and a closing bracket.
                        // The EXISTS forms add no FileID link here, so any tie to the outer F must
                        // be inside the criterion's own text.
                        sbBlockLevelFilters.AppendLine(string.Format("AND F.FileID IN (\r\n{0})", criteria.Where()));
                    }
                    else if (criteria.PhraseType == FileSearchCriteriaPhraseType.NoMatch)
                    {
                        sbBlockLevelFilters.AppendLine(string.Format("AND F.FileID NOT IN (\r\n{0})", criteria.Where()));
                    }
                    else if (criteria.PhraseType == FileSearchCriteriaPhraseType.Exists)
                    {
                        sbBlockLevelFilters.AppendLine(string.Format("AND EXISTS (\r\n{0})", criteria.Where()));
                    }
                    else if (criteria.PhraseType == FileSearchCriteriaPhraseType.NotExists)
                    {
                        sbBlockLevelFilters.AppendLine(string.Format("AND NOT EXISTS (\r\n{0})", criteria.Where()));
                    }
                }
                else
                {
                    // Two file-level criteria A and B give "A", then "AND", then "B" on separate
                    // lines; a single criterion gives just its text.
                    if (sbFileLevelFilters.Length > 0)
                    {
                        sbFileLevelFilters.AppendLine("AND");
                    }
                    sbFileLevelFilters.AppendLine(criteria.Where());
                }

                if (criteria is FileSearchCriteria.FieldSortCriteria)
                {
                    fileSortCriteria = criteria as FileSearchCriteria.FieldSortCriteria;
                }
            }

            var sql_join_sortable_field = string.Empty;
            var sql_join_sortable_table = string.Empty;
            var sortDirectionString = "ASC";

            // The sort field must appear in fieldList; otherwise the sort criterion is ignored and
            // the default order below applies. String-like types sort on StringValue and the
            // others on their typed column. The LEFT JOIN keeps files that have no value for the
            // field; they sort as NULL, which SQL Server places first in ascending order.
            if (fileSortCriteria != null && fileSortCriteria.FieldID > 0)
            {
                var currentField = fieldList.Where(f => f.FieldID == fileSortCriteria.FieldID).FirstOrDefault();
                if (currentField != null)
                {
                    sortDirectionString = fileSortCriteria.SortByFieldDirection == SearchDirections.Descending ? "DESC" : "ASC";

                    // Text is not among these types, so sorting by a Text field adds no join and
                    // falls through to the default order, although Text fields are still selected
                    // through the string pivot below.
                    if (currentField.Type == FieldType.STRING || currentField.Type == FieldType.LargeOrToBeDetermined || currentField.Type == FieldType.DropDownList || currentField.Type == FieldType.Boolean || currentField.Type == FieldType.Long)
                    {
                        sql_join_sortable_field = string.Format(", ROW_NUMBER() OVER (ORDER BY FF_{0}.StringValue {1} ) AS RowNum", currentField.FieldID, sortDirectionString);
                        sql_join_sortable_table = string.Format("LEFT JOIN FileFieldString FF_{0} ON F.FileID=FF_{0}.FileID AND FF_{0}.FieldID = {0}", currentField.FieldID);
                    }
                    else if (currentField.Type == FieldType.Integer)
                    {
                        sql_join_sortable_field = string.Format(", ROW_NUMBER() OVER (ORDER BY FF_{0}.IntegerValue {1} ) AS RowNum", currentField.FieldID, sortDirectionString);
                        sql_join_sortable_table = string.Format("LEFT JOIN FileFieldInteger FF_{0} ON F.FileID=FF_{0}.FileID AND FF_{0}.FieldID = {0}", currentField.FieldID);
                    }
                    else if (currentField.Type == FieldType.Decimal)
                    {
                        sql_join_sortable_field = string.Format(", ROW_NUMBER() OVER (ORDER BY FF_{0}.DecimalValue {1} ) AS RowNum", currentField.FieldID, sortDirectionString);
                        sql_join_sortable_table = string.Format("LEFT JOIN FileFieldDecimal FF_{0} ON F.FileID=FF_{0}.FileID AND FF_{0}.FieldID = {0}", currentField.FieldID);
                    }
                    else if (currentField.Type == FieldType.Date)
                    {
                        sql_join_sortable_field = string.Format(", ROW_NUMBER() OVER (ORDER BY FF_{0}.DateValue {1} ) AS RowNum", currentField.FieldID, sortDirectionString);
                        sql_join_sortable_table = string.Format("LEFT JOIN FileFieldDate FF_{0} ON F.FileID=FF_{0}.FileID AND FF_{0}.FieldID = {0}", currentField.FieldID);
                    }
                }
            }

            // A FieldID of -999 orders by the file's ModifiedDate instead of by a field. Because
            // -999 is not greater than 0, this branch and the field branch above never both apply.
            if (fileSortCriteria != null && fileSortCriteria.FieldID == -999)
            {
                sortDirectionString = fileSortCriteria.SortByFieldDirection == SearchDirections.Descending ? "DESC" : "ASC";
                sql_join_sortable_field = string.Format(", ROW_NUMBER() OVER (ORDER BY ModifiedDate {0} ) AS RowNum", sortDirectionString);
            }

            if (string.IsNullOrEmpty(sql_join_sortable_field))
            {
                // With no usable sort, ROW_NUMBER over (SELECT 1) still numbers the rows so that
                // paging works, but the order is whatever SQL Server returns and can differ
                // between runs.
                sql_join_sortable_field = ", ROW_NUMBER() OVER (ORDER BY (SELECT 1) ) AS RowNum";
            }

            StringBuilder all_select_sql = new StringBuilder();

            List<long> strfields = new List<long>();
            List<long> intfields = new List<long>();
            List<long> decfields = new List<long>();
            List<long> datefields = new List<long>();

            // Each field becomes a select column named by its FieldID in brackets and aliased
            // Field{FieldNumber}; for example, FieldID 12 with FieldNumber 1 gives "[12] AS
            // Field1". The bracketed name matches the pivot column of the same ID produced below.
            foreach (Field f in fieldList)
            {
                // Trimmed output, used for the DataSet, converts decimals to DOUBLE PRECISION and
                // dates to text in style 101 (mm/dd/yyyy); otherwise the stored types come through
                // unchanged.
                if (fileFieldValuesTrimmed)
                {
                    if (f.Type == FieldType.Decimal)
                        all_select_sql.AppendLine(string.Format("\t,convert(DOUBLE PRECISION,[{0}]) AS Field{1}", f.FieldID, f.FieldNumber));
                    else if (f.Type == FieldType.Date)
                        all_select_sql.AppendLine(string.Format("\t,convert(varchar, [{0}], 101) AS Field{1}", f.FieldID, f.FieldNumber));
                    else
                        all_select_sql.AppendLine(string.Format("\t,[{0}] AS Field{1}", f.FieldID, f.FieldNumber));
                }
                else
                {
                    all_select_sql.AppendLine(string.Format("\t,[{0}] AS Field{1}", f.FieldID, f.FieldNumber));// [Field1-3]
                }

                if (f.Type == FieldType.STRING 
                    || f.Type == FieldType.LargeOrToBeDetermined 
                    || f.Type == FieldType.DropDownList
                    || f.Type == FieldType.Long
                    || f.Type == FieldType.Boolean
                    || f.Type == FieldType.Text)
                    strfields.Add(f.FieldID);
                else if (f.Type == FieldType.Integer)
                    intfields.Add(f.FieldID);
                else if (f.Type == FieldType.Decimal)
                    decfields.Add(f.FieldID);
                else if (f.Type == FieldType.Date)
                    datefields.Add(f.FieldID);
            }

            StringBuilder sbSelectStatement = new StringBuilder();
            sbSelectStatement.AppendLine("SELECT");
            sbSelectStatement.AppendLine("\tFileRange.FileID");
            // The outer ROW_NUMBER is computed after the range filter at the end, so the returned
            // rows are renumbered 1, 2, 3 within the page. FileRange.RowNum in that WHERE is the
            // inner numbering across all matches.
            sbSelectStatement.AppendLine("\t,ROW_NUMBER() OVER (ORDER BY RowNum) AS RowNum"); //RowNum
            sbSelectStatement.AppendLine("\t,FileRange.ProjectID");
            sbSelectStatement.AppendLine("\t,FileRange.CreatedByID");
            sbSelectStatement.AppendLine("\t,FileRange.CreatedDate");
            sbSelectStatement.AppendLine("\t,FileRange.ModifiedByID");
            sbSelectStatement.AppendLine("\t,FileRange.ModifiedDate");
            sbSelectStatement.AppendLine("\t,FileRange.BoxID");
            sbSelectStatement.AppendLine("\t,FileRange.FilePtr");
            sbSelectStatement.AppendLine("\t,FileRange.Status");
            sbSelectStatement.AppendLine("\t,FileRange.DestructionDate");
            sbSelectStatement.AppendLine("\t,FileRange.RemoteID");
            sbSelectStatement.AppendLine("\t,FileRange.StartedDate");
            sbSelectStatement.AppendLine("\t,FileRange.CheckDone");
            sbSelectStatement.AppendLine("\t,FileRange.Locked");
            sbSelectStatement.AppendLine("\t,FileRange.Notes");
            sbSelectStatement.AppendLine("\t,FileRange.LabelPrintedDate");
            sbSelectStatement.AppendLine("\t,FileRange.ChangedByUserName");
            sbSelectStatement.Append(all_select_sql.ToString());
            sbSelectStatement.AppendLine("\t,FileRange.TotalCount");
            sbSelectStatement.AppendLine("FROM (");
            sbSelectStatement.AppendLine("SELECT");
            sbSelectStatement.AppendLine("\tF.FileID");

            if (!string.IsNullOrEmpty(sql_join_sortable_field))
            {
                sbSelectStatement.AppendLine("\t" + sql_join_sortable_field);
            }

            // COUNT(*) OVER() is evaluated in the inner query before paging, so TotalCount is the
            // number of all matching inner rows, repeated on every row of the page.
            sbSelectStatement.AppendLine("\t,COUNT(*) OVER() AS [TotalCount]");
            sbSelectStatement.AppendLine("\t,F.ProjectID");
            sbSelectStatement.AppendLine("\t,F.CreatedByID");
            sbSelectStatement.AppendLine("\t,F.CreatedDate");
            sbSelectStatement.AppendLine("\t,F.ModifiedByID");
            sbSelectStatement.AppendLine("\t,F.ModifiedDate");
            sbSelectStatement.AppendLine("\t,F.BoxID");
            sbSelectStatement.AppendLine("\t,F.FilePtr");
            sbSelectStatement.AppendLine("\t,F.Status");
            sbSelectStatement.AppendLine("\t,F.DestructionDate");
            sbSelectStatement.AppendLine("\t,F.RemoteID");
            sbSelectStatement.AppendLine("\t,F.StartedDate");
            sbSelectStatement.AppendLine("\t,F.CheckDone");
            sbSelectStatement.AppendLine("\t,F.Locked");
            sbSelectStatement.AppendLine("\t,FileNote.[Value] AS Notes");
            sbSelectStatement.AppendLine("\t,F.LabelPrintedDate");
            // The changed-by name is Contact when Contact is non-empty, otherwise UserName, with "
            // (Deleted User)" appended when the user's Status is 0. When no user row joins,
            // Contact is NULL, which does not equal '', so the result is NULL.
            sbSelectStatement.AppendLine("\t, CASE U.Contact");
            sbSelectStatement.AppendLine("\t\tWHEN ''");
            sbSelectStatement.AppendLine("\t\t\t\tTHEN");
            sbSelectStatement.AppendLine("\t\t\t\tCASE");
            sbSelectStatement.AppendLine("\t\t\t\t\tWHEN U.Status = 0");
            sbSelectStatement.AppendLine("\t\t\t\t\tTHEN");
            sbSelectStatement.AppendLine("\t\t\t\t\t\tU.UserName + ' (Deleted User)'");
            sbSelectStatement.AppendLine("\t\t\t\t\tELSE");
            sbSelectStatement.AppendLine("\t\t\t\t\t\tU.UserName");
            sbSelectStatement.AppendLine("\t\t\t\t\tEND");
            sbSelectStatement.AppendLine("\t\t\tELSE");
            sbSelectStatement.AppendLine("\t\t\t\tCASE");
            sbSelectStatement.AppendLine("\t\t\t\t\tWHEN U.Status = 0");
            sbSelectStatement.AppendLine("\t\t\t\t\tTHEN");
            sbSelectStatement.AppendLine("\t\t\t\t\t\tU.Contact + ' (Deleted User)'");
            sbSelectStatement.AppendLine("\t\t\t\t\tELSE");
            sbSelectStatement.AppendLine("\t\t\t\t\t\tU.Contact");
            sbSelectStatement.AppendLine("\t\t\t\t\tEND");
            sbSelectStatement.AppendLine("\t\t\tEND As ChangedByUserName");

            sbSelectStatement.AppendLine("FROM [File] F");
            sbSelectStatement.AppendLine("\tLEFT JOIN Users U ON U.UserID = F.ModifiedById");
            // The inner query has one row per matching FileNote row; a file with no note gets a
            // single row with NULL Notes.
            sbSelectStatement.AppendLine("\tLEFT JOIN FileNote ON FileNote.FileID = F.FileID");
            // sql_join_sortable_table is empty when no field sort applies, which leaves only a tab
            // on this line.
            sbSelectStatement.Append("\t" + sql_join_sortable_table);
            sbSelectStatement.AppendLine("");
            // Without a file-level condition the WHERE keyword takes an always-true one, so
            // block-level text, which starts with AND, can follow it or be absent.
            sbSelectStatement.AppendLine(sbFileLevelFilters.Length > 0 ? "WHERE" : "WHERE 1=1");
            // The file-level text comes first, right after WHERE, followed by the block-level
            // lines, each of which begins with AND.
            sbSelectStatement.Append(string.Format("{0}{1}", sbFileLevelFilters.ToString(), sbBlockLevelFilters.ToString()));
            sbSelectStatement.AppendLine(") AS FileRange");

            // Each non-empty type list adds a PIVOT over its whole value table, turning (FileID,
            // FieldID, value) rows into one row per FileID with one column per listed FieldID; MAX
            // picks the value when a file has more than one row for a field. For example, string
            // fields 12 and 40 give FOR FieldID IN ([12],[40]), and a file with no row for 40 gets
            // NULL there. The LEFT JOIN keeps files that have no values of that type.
            if (strfields.Count > 0)
            {
                sbSelectStatement.AppendLine("LEFT JOIN (");
                sbSelectStatement.AppendLine("\tSELECT FF.FileID, FieldID, StringValue FROM FileFieldString FF");
                sbSelectStatement.AppendLine(") Strings");
                sbSelectStatement.AppendLine("PIVOT (");
                sbSelectStatement.AppendLine("\tMAX(StringValue)");
                sbSelectStatement.AppendLine("\tFOR FieldID IN (");

                for (int i = 0; i < strfields.Count; i++)
                {
                    sbSelectStatement.AppendLine("\t" + (i == 0 ? "[" : ",[") + strfields[i].ToString() + "]");
                }

                sbSelectStatement.AppendLine("\t)");
                sbSelectStatement.AppendLine(") AS StringsPivot");
                sbSelectStatement.AppendLine("ON FileRange.FileID = StringsPivot.FileID");
            }

            if (intfields.Count > 0)
            {
                sbSelectStatement.AppendLine("LEFT JOIN (");
                sbSelectStatement.AppendLine("\tSELECT FF.FileID, FieldID, IntegerValue FROM FileFieldInteger FF");
                sbSelectStatement.AppendLine(") Integers");
                sbSelectStatement.AppendLine("PIVOT (");
                sbSelectStatement.AppendLine("\tMAX(IntegerValue)");
                sbSelectStatement.AppendLine("\tFOR FieldID IN (");

                for (int i = 0; i < intfields.Count; i++)
                {
                    sbSelectStatement.AppendLine("\t" + (i == 0 ? "[" : ",[") + intfields[i].ToString() + "]");
                }

                sbSelectStatement.AppendLine("\t)");
                sbSelectStatement.AppendLine(") AS IntegersPivot");
                sbSelectStatement.AppendLine("ON FileRange.FileID = IntegersPivot.FileID");
            }

            if (decfields.Count > 0)
            {
                sbSelectStatement.AppendLine("LEFT JOIN (");
                sbSelectStatement.AppendLine("\tSELECT FF.FileID, FieldID, DecimalValue FROM FileFieldDecimal FF");
                sbSelectStatement.AppendLine(") Decimals");
                sbSelectStatement.AppendLine("PIVOT (");
                sbSelectStatement.AppendLine("\tMAX(DecimalValue)");
                sbSelectStatement.AppendLine("\tFOR FieldID IN (");

                for (int i = 0; i < decfields.Count; i++)
                {
                    sbSelectStatement.AppendLine("\t" + (i == 0 ? "[" : ",[") + decfields[i].ToString() + "]");
                }

                sbSelectStatement.AppendLine("\t)");
                sbSelectStatement.AppendLine(") AS DecimalsPivot");
                sbSelectStatement.AppendLine("ON FileRange.FileID = DecimalsPivot.FileID");
            }

            if (datefields.Count > 0)
            {
                sbSelectStatement.AppendLine("LEFT JOIN (");
                sbSelectStatement.AppendLine("\tSELECT FF.FileID, FieldID, DateValue FROM FileFieldDate FF");
                sbSelectStatement.AppendLine(") Dates");
                sbSelectStatement.AppendLine("PIVOT (");
                sbSelectStatement.AppendLine("\tMAX(DateValue)");
                sbSelectStatement.AppendLine("\tFOR FieldID IN (");

                for (int i = 0; i < datefields.Count; i++)
                {
                    sbSelectStatement.AppendLine("\t" + (i == 0 ? "[" : ",[") + datefields[i].ToString() + "]");
                }

                sbSelectStatement.AppendLine("\t)");
                sbSelectStatement.AppendLine(") AS DatesPivot");
                sbSelectStatement.AppendLine("ON FileRange.FileID = DatesPivot.FileID");
            }


            // Paging uses the inner RowNum: RangeBegin 21 with RangeLength 10 keeps rows 21
            // through 30. With RangeLength 0 it keeps rows strictly after RangeBegin, so
            // RangeBegin 20 starts at row 21. A RangeBegin of 0 or less, or a negative length,
            // returns every row. The single & evaluates both sides, which for these int
            // comparisons gives the same result as &&.
            if (fileFilter.RangeBegin > 0 & fileFilter.RangeLength > 0)
            {
                sbSelectStatement.AppendLine();
                int range_fileid_end = ((fileFilter.RangeBegin + fileFilter.RangeLength) - 1);
                sbSelectStatement.AppendLine(string.Format("WHERE FileRange.RowNum BETWEEN {0} AND {1}", fileFilter.RangeBegin, range_fileid_end));
            }
            else if (fileFilter.RangeBegin > 0 & fileFilter.RangeLength == 0)
            {
                sbSelectStatement.AppendLine();
                sbSelectStatement.AppendLine(string.Format("WHERE FileRange.RowNum > {0}", fileFilter.RangeBegin));
            }
            // Ordering by FileRange.RowNum keeps the result in the sort order chosen above.
            sbSelectStatement.AppendLine("ORDER BY FileRange.RowNum");

            return sbSelectStatement.ToString();
        }

        /// <summary>
        /// Concatenates each criterion's non-empty PreStatement, one per line, in list order.
        /// Criteria without one add nothing, and an empty list gives an empty string. Callers place
        /// the result before the main select in the same command text.
        /// </summary>
        public string GetFilesSQL_PreStatement( List<IFileSearchCriteria> fileSearchCriterias )
        {
            StringBuilder sb = new StringBuilder();

            var preStatement = string.Empty;

            //only return if it has pre
            foreach (var criteria in fileSearchCriterias)
            {
                preStatement = criteria.PreStatement();

                if (!string.IsNullOrEmpty(preStatement))
                {
                    sb.AppendLine(preStatement);
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Works like the pre-statement builder, for the text that callers place after the main
        /// select.
        /// </summary>
        public string GetFilesSQL_PostStatement(List<IFileSearchCriteria> fileSearchCriterias)
        {
            StringBuilder sb = new StringBuilder();

            var postStatement = string.Empty;

            //only return if it has post
            foreach (var criteria in fileSearchCriterias)
            {
                postStatement = criteria.PostStatement();

                if (!string.IsNullOrEmpty(postStatement))
                {
                    sb.AppendLine(postStatement);
                }
            }

            return sb.ToString();
        }


        /// <summary>
        /// Runs the search and stores the matching IDs in fileFilter.MultiIDs, returning the same
        /// filter object. Every criterion adds its values to one DynamicParameters, where a name
        /// added twice keeps the later value. No trimming flag is passed, so field columns keep
        /// their stored types.
        /// </summary>
        public FileFilter FindFiles(FileFilter fileFilter, List<Field> fieldList, string sqlconn)
        {
            var parameters = new DynamicParameters();
            foreach (var criteria in fileFilter.FileSearchCriterias)
            {
                criteria.BuildParameters(parameters);
            }

            var allfilepreSql = GetFilesSQL_PreStatement(fileFilter.FileSearchCriterias);

            var allfileInnerSql = GetFilesSQL_Inside_Select(fileFilter, fieldList);

            var allfilepostSql = GetFilesSQL_PostStatement(fileFilter.FileSearchCriterias);

            var allfileSql = allfilepreSql + cr + allfileInnerSql + cr + allfilepostSql;

            using (SqlConnection connection = new SqlConnection(sqlconn))
            {
                // Query<int> maps the first column of each row, which is FileRange.FileID, so
                // MultiIDs holds the page's IDs in RowNum order. The connection is passed closed,
                // so Dapper opens and closes it itself.
                fileFilter.MultiIDs = connection.Query<int>(allfileSql, parameters).ToList();
            }

            return fileFilter;
        }

        /// <summary>
        /// Loads full File rows for at most the first 1000 IDs in fileFilter.MultiIDs; Dapper
        /// expands the list into one parameter per ID in the IN clause. The query has no ORDER BY,
        /// so rows need not come back in MultiIDs order, and IDs beyond the first 1000 are not
        /// read.
        /// </summary>
        public List<File> GetFiles(FileFilter fileFilter, string sqlconn)
        {
            using (SqlConnection connection = new SqlConnection(sqlconn))
            {
                DynamicParameters param = new DynamicParameters();
                var top1000 = fileFilter.MultiIDs.Take(1000);
                param.Add("@resultList", top1000);

                var sql = "SELECT * FROM [File] WHERE FileID in @resultList";

                return connection.Query<File>(sql, param).ToList();
            }
        }


        /// <summary>
        /// Runs the same search as FindFiles but with trimmed field columns, and returns the
        /// results in a DataSet filled by SqlDataAdapter, so callers get every column rather than
        /// just the IDs.
        /// </summary>
        public DataSet GetDataset_From_FileSearchCriterias(FileFilter fileFilter, List<Field> projectFieldList, string sqlconn)
        {
            var parameters = new DynamicParameters();
            foreach (var criteria in fileFilter.FileSearchCriterias)
            {
                criteria.BuildParameters(parameters);
            }

            DataSet ds = new DataSet();
            using (SqlConnection connection = new SqlConnection(sqlconn))
            {
                string exec_sql = string.Empty;

                var allfilepreSql = GetFilesSQL_PreStatement(fileFilter.FileSearchCriterias);

                var allfileInnerSql = GetFilesSQL_Inside_Select(fileFilter, projectFieldList,true);

                var allfilepostSql = GetFilesSQL_PostStatement(fileFilter.FileSearchCriterias);

                exec_sql = allfilepreSql + cr + allfileInnerSql + cr + allfilepostSql;

                using (var cmd = new SqlCommand(exec_sql, connection))
                {
                    var parameterLookup = (SqlMapper.IParameterLookup)parameters;
                    foreach (var parameterName in parameters.ParameterNames)
                    {
                        // IParameterLookup reads each value back by name from the
                        // DynamicParameters the criteria filled. A null value makes the GetType
                        // calls below throw NullReferenceException.
                        var parmValue = parameterLookup[parameterName];

                        // Parameters are copied from Dapper's DynamicParameters into a plain
                        // SqlCommand so a SqlDataAdapter can fill the DataSet. Arrays are passed
                        // as their elements joined with commas. A value
                        // of any type not listed gets no Parameters entry, so the Direction
                        // assignment after it throws on the missing name.
                        if (parmValue.GetType() == typeof(int) || parmValue.GetType() == typeof(long))
                        {
                            // A long value is also sent as SqlDbType.Int, so it must fit in the
                            // int range for the command to succeed.
                            cmd.Parameters.Add(parameterName, SqlDbType.Int);
                            cmd.Parameters[parameterName].Value = parmValue;
                        }
                        else if (parmValue.GetType() == typeof(int[]))
                        {
                            cmd.Parameters.Add(parameterName, SqlDbType.VarChar);
                            cmd.Parameters[parameterName].Value = string.Join(",", (int[])parmValue);
                        }
                        else if (parmValue.GetType() == typeof(long[]))
                        {
                            cmd.Parameters.Add(parameterName, SqlDbType.VarChar);
                            cmd.Parameters[parameterName].Value = string.Join(",", (long[])parmValue);
                        }
                        else if (parmValue.GetType() == typeof(string))
                        {
                            cmd.Parameters.Add(parameterName, SqlDbType.VarChar);
                            cmd.Parameters[parameterName].Value = parmValue;
                        }
                        else if (parmValue.GetType() == typeof(DateTime))
                        {
                            cmd.Parameters.Add(parameterName, SqlDbType.DateTime);
                            cmd.Parameters[parameterName].Value = parmValue;
                        }
                        else if (parmValue.GetType() == typeof(decimal))
                        {
                            cmd.Parameters.Add(parameterName, SqlDbType.Decimal);
                            cmd.Parameters[parameterName].Value = parmValue;
                        }

                        cmd.Parameters[parameterName].Direction = ParameterDirection.Input;

                        // Each name and value goes to the registered trace listeners; an array
                        // value prints as its type name, not its elements.
                        Trace.WriteLine(parameterName + "[" + parmValue.ToString() + "]");
                    }

                    // The connection is opened before Fill, so the adapter leaves it open and the
                    // using block closes it.
                    cmd.Connection.Open();

                    using (var da = new SqlDataAdapter(cmd))
                    {
                        // Fill adds one DataTable per result set in the batch, so any rows
                        // returned by pre- or post-statements become tables too, in batch order.
                        da.Fill(ds);
                    }

                    if (ds.Tables.Count > 0)
                    {
                        // Only the first table's DateTime columns are switched to DateTimeMode
                        // Unspecified, so when the DataSet is serialized their values carry no
                        // time-zone offset and are not shifted to the reader's zone. With trimmed
                        // output the field dates are already text here, so this affects File date
                        // columns such as CreatedDate.
                        ds.Tables[0].Columns.Cast<DataColumn>()
                            .Where(x => x.DataType == typeof(DateTime))
                            .ToList()
                            .ForEach(action: action => action.DateTimeMode = DataSetDateTime.Unspecified);
                    }


                }
            }
            // If the batch returns no result sets, an empty DataSet is returned.
            return ds;
        }
    }
}
