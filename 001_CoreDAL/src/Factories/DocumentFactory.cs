/*
 * Reads and writes document rows in a SQL Server database through Dapper, opening a new
 * SqlConnection from the passed connection string in each method. Saving sends a Document either
 * to an insert or to an update. Each of those runs in one transaction with the document stored
 * procedures and is followed by separate OCR-queue, note and full-text calls. Deletion clears or
 * updates dependent tables and then writes the new status, all in one transaction. Reads assemble
 * SELECT text from shared column-list and join helpers, and the paged search merges each
 * criterion's joins, conditions and parameters into a ROW_NUMBER query. The fields statusString
 * and whereClause are filled by GetDocument and read by several list methods, so those methods
 * depend on an earlier GetDocument call on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Diagnostics;
using Dapper;
using Core.Models.Enums;
using Core.Models.Filters;
using Core.Models;
using Core.Models.Interfaces;
using CommandType = System.Data.CommandType;
namespace Core.DAL.Factories
{
    /// <summary>
    /// Holds no connection of its own: every public method takes the connection string as its last
    /// argument. The instance fields carry query text and filter state from one call to the next,
    /// so the order of calls on one instance changes what later queries contain.
    /// </summary>
    public class DocumentFactory
    {
        #region Private
        /// <summary>
        /// Comma-separated status codes placed inside SQL IN (...) lists. It is written only by
        /// SetStatusString and starts empty on a new instance.
        /// </summary>
        string statusString = string.Empty;
        /// <summary>
        /// Collects "AND ..." fragments appended by SetWhereClause. Each call adds to the text
        /// already stored instead of replacing it, and GetDocumentsByDocSetRole is the method that
        /// reads it.
        /// </summary>
        string whereClause = string.Empty;
        /// <summary>
        /// Line break placed between the pre-statements, the generated paged query and the
        /// post-statements in GetDocuments and FindDocuments.
        /// </summary>
        readonly string cr = "\r\n";
        readonly string tab = "\t";
        /// <summary>
        /// Shared holder for statement text built by many methods. AddDocument, UpdateDocument and
        /// UpdateContents declare a local sql that hides this field inside those methods.
        /// </summary>
        private string sql = string.Empty;
        /// <summary>
        /// When true, the data-access methods return 0 or null before any connection is opened.
        /// </summary>
        bool test = false; //DEBUG ONLY

        /// <summary>
        /// Full column list for queries that use alias D together with the joins from JoinString.
        /// It refers to A, U, U2, DocumentNote and DFT, so it cannot run without those joins. Each
        /// user-name column takes Contact unless Contact is an empty string, and then UserName; it
        /// adds " (Deleted User)" when that user's Status is 0. For example, Contact '' with
        /// UserName 'user1' and Status 0 gives 'user1 (Deleted User)'. DocSetCount is a correlated
        /// count of Document rows that share the row's DocSetGUID.
        /// </summary>
        private string SelectStringExpanded()
        {
            return " D.DocumentID, D.FileID, D.Name, D.Divider, D.Separator, D.RelProjectID, D.ArchiveID, D.Status, D.CreatedByID, D.CreatedDate, D.ModifiedByID, D.ModifiedDate, D.Description, D.Extension, D.Pages, D.SortOrder, D.RevDocumentID, D.DocSetRole, D.DocSetGUID, D.DocumentSizeInBytes, D.LastView, D.AnnotationSize, D.EformID, D.EformDue, D.EformComplete, D.ProcessStepID, D.LockedBy, D.DocPtr, D.BatchDate, D.DocumentDate, D.RemoteID, D.Cleaned, D.Encrypted, D.Secured, IsNull(D.IsRecordDeclared,0) AS IsRecordDeclared, A.Archive, CASE U.Contact WHEN '' THEN CASE WHEN U.[Status] = 0 THEN U.UserName + ' (Deleted User)' ELSE U.UserName END ELSE CASE WHEN U.[Status] = 0 THEN U.Contact + ' (Deleted User)' ELSE U.Contact END END AS UserNameCreated, CASE U2.Contact WHEN '' THEN CASE WHEN U2.[Status] = 0 THEN U2.UserName + ' (Deleted User)' ELSE U2.UserName END ELSE CASE WHEN U2.Status = 0 THEN U2.Contact + ' (Deleted User)' ELSE U2.Contact END END AS UserNameFiled, DocumentNote.Value as Notes, IsNull(DFT.Value,'') as FullText,(select count(*) from Document where Document.DocSetGUID=d.DocSetGUID and Document.DocSetGUID <>'''' ) DocSetCount";
        }

        /// <summary>
        /// Outer column list for the paged query in GetDocumentsSQL. It reads from the derived
        /// table DocumentRange, whose columns come from SelectStringExpanded, so a column renamed
        /// or removed there must change here too. It renames DocumentSizeInBytes to DocumentSize
        /// and repeats ModifiedByID and ModifiedDate as UserFiled and DateFiled.
        /// </summary>
        private string Select_DocumentRange()
        {
            return " DocumentRange.DocumentID, DocumentRange.FileID, DocumentRange.Name, DocumentRange.Divider, DocumentRange.Separator, DocumentRange.RelProjectID, DocumentRange.ArchiveID, DocumentRange.Archive, DocumentRange.Status, DocumentRange.CreatedByID, DocumentRange.CreatedDate, DocumentRange.ModifiedByID, DocumentRange.ModifiedDate, DocumentRange.Description, DocumentRange.Extension,  DocumentRange.Pages, DocumentRange.SortOrder, DocumentRange.RevDocumentID, DocumentRange.DocSetRole, DocumentRange.DocSetGUID, DocumentRange.DocumentSizeInBytes AS DocumentSize, DocumentRange.LastView, DocumentRange.AnnotationSize, DocumentRange.EformID, DocumentRange.EformDue, DocumentRange.EformComplete, DocumentRange.ProcessStepID, DocumentRange.LockedBy, DocumentRange.DocPtr, DocumentRange.BatchDate, DocumentRange.DocumentDate, DocumentRange.RemoteID, DocumentRange.Cleaned, DocumentRange.Encrypted, DocumentRange.Secured, IsNull(DocumentRange.IsRecordDeclared,0) AS IsRecordDeclared, DocumentRange.ModifiedByID AS UserFiled, DocumentRange.ModifiedDate AS DateFiled,DocumentRange.UserNameCreated,DocumentRange.UserNameFiled ,DocumentRange.FullText, DocumentRange.Notes,DocumentRange.DocSetCount ";
        }

        /// <summary>
        /// Column list that uses Document columns only, so FromString alone is enough and no join
        /// is needed. Archive comes from the document row itself, and the user-name, notes,
        /// full-text and set-count columns are absent, so those properties stay unfilled.
        /// </summary>
        private string SelectStringLimited()
        {
            return " D.DocumentID, D.FileID, D.Name, D.Divider, D.Separator, D.RelProjectID, D.ArchiveID, D.Archive, D.Status, D.CreatedByID, D.CreatedDate, D.ModifiedByID, D.ModifiedDate, D.Description, D.Extension, D.Pages, D.SortOrder, D.RevDocumentID, D.DocSetRole, D.DocSetGUID, D.DocumentSizeInBytes, D.LastView, D.AnnotationSize, D.EformID, D.EformDue, D.EformComplete, D.ProcessStepID, D.LockedBy, D.DocPtr, D.BatchDate, D.DocumentDate, D.RemoteID, D.Cleaned, D.Encrypted, D.Secured, IsNull(D.IsRecordDeclared,0) AS IsRecordDeclared";
        }

        /// <summary>
        /// Declares the alias D that every column list, JoinString and SetWhereClause fragment
        /// refers to.
        /// </summary>
        private string FromString()
        {
            return "FROM Document D ";
        }

        /// <summary>
        /// Accepts a sort only when every comma-separated term is a single column with an optional
        /// qualifier and dot, followed by an optional ASC or DESC, matched without regard to case.
        /// Names are word characters, or bracketed letters, digits, underscores and spaces. For
        /// example, "Name DESC, [Sort Order]" passes, while "Name); x" fails on the parenthesis. A
        /// trailing comma leaves an empty last term, which fails the match and rejects the whole
        /// sort.
        /// </summary>
        private static bool IsSortColumnList(string sort)
        {
            return sort.Split(',').All(term => Regex.IsMatch(term,
                @"^\s*(?:(?:\w+|\[[\w\s]+\])\.)?(?:\w+|\[[\w\s]+\])(?:\s+(?:ASC|DESC))?\s*$",
                RegexOptions.IgnoreCase));
        }

        /// <summary>
        /// All joins are LEFT joins, so a document with no archive, user, note or full-text row
        /// still appears, with NULLs in those columns. The NOLOCK hints let these reads go ahead
        /// without waiting on writers' locks, which means they can see uncommitted rows.
        /// </summary>
        private string JoinString()
        {
            return "LEFT JOIN Archives A WITH (NOLOCK) ON D.ArchiveID = a.ArchiveID \r\n                      LEFT JOIN [Users] U WITH(NOLOCK) ON U.UserID = D.ModifiedByID \r\n                      LEFT JOIN [Users] U2 WITH (NOLOCK) ON U2.UserID = D.CreatedByID \r\n                      LEFT JOIN DocumentNote WITH (NOLOCK) ON DocumentNote.DocumentID = D.DocumentID \r\n                      LEFT JOIN DocumentFullText DFT WITH (NOLOCK) ON DFT.DocumentID = D.DocumentID";
        }


        #endregion

        #region Public

        /// <summary>
        /// Returns 0 without touching the database when DocumentID is 0; otherwise it returns the
        /// same DocumentID after commit. The archive count is decremented and dependent rows are
        /// cleared only when Status is Deleted. For every status it then runs the routing,
        /// sub-divider, workflow and status updates. All statements share one transaction, so any
        /// failure rolls back every step and is rethrown as InvalidOperationException with the
        /// cause as the inner exception.
        /// </summary>
        public long DeleteDocument(DocumentFilter documentFilter,string sqlconn)
        {
            if (documentFilter == null) { throw new ArgumentNullException("documentFilter"); }
            if (documentFilter.DocumentID == 0) { return 0; }

            sql = "SELECT DocumentID FROM Document WHERE Status = @Status AND DocumentID = @DocumentID";
            if (test) return 0; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                // Every Execute below passes this transaction. SqlClient rejects a command on this
                // connection that omits the pending transaction.
                using (var transaction = connection.BeginTransaction())
                {
                    try
                    {
                        // The dependent-row cleanup runs only for the Deleted status; other
                        // statuses skip straight to the routing and status updates.
                        if (documentFilter.Status == DocumentStatus.Deleted)
                        {
                            // Lowers the archive's NumDocs by one. The subquery reads the
                            // ArchiveID from Documents before any status changes below. If it
                            // finds no row, the comparison with NULL matches nothing and no count
                            // changes.
                            string sql_1 =
                                "UPDATE [Archives] WITH (ROWLOCK) SET NumDocs = NumDocs - 1 WHERE ArchiveID = (SELECT ArchiveID FROM Documents WHERE DocumentID = @DocumentID)";
                            connection.Execute(sql_1,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            // From here to the queue delete, each statement removes the rows keyed
                            // by this DocumentID from one dependent table. A table with no
                            // matching rows simply deletes nothing, and the transaction carries
                            // on.
                            string sql_2 =
                                "DELETE DocumentComments WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_2,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_3 =
                                "DELETE DocumentRel WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_3,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_4 =
                                "DELETE DocumentSec WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_4,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_5 =
                                "DELETE DocumentSig WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_5,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_6 =
                                "DELETE DocumentText WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_6,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_7 =
                                "DELETE EformData WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_7,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_8 =
                                "DELETE EformDetail WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_8,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_9 =
                                "DELETE ExtraData WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_9,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_10 =
                                "DELETE Words WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_10,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            string sql_11 =
                                "DELETE Annotations WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_11,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            // ExtendedProperties rows are keyed by ObjectID plus ObjectType rather
                            // than by DocumentID. The type literal limits the delete to rows of
                            // that object type that carry this ID.
                            string sql_12 =
                                "DELETE ExtendedProperties WITH (ROWLOCK) WHERE ObjectID=@DocumentID AND ObjectType = 6";
                            connection.Execute(sql_12,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);

                            // Rows that point at this document through RevDocumentID receive the
                            // same new status, modifier and server timestamp as the document
                            // itself.
                            string sql_13 =
                                "UPDATE [Documents] WITH (ROWLOCK) SET ModifiedDate = GetDate(), ModifiedByID = @UserFiled, [Status] = @Status WHERE RevDocumentID = @DocumentID";
                            connection.Execute(sql_13,
                                new
                                {
                                    UserFiled = documentFilter.UserFiled,
                                    DocumentID = documentFilter.DocumentID,
                                    Status = documentFilter.Status
                                }, transaction);

                             // Removes any OCR queue entry, so the queue no longer refers to the
                             // deleted document.
                             string sql_14 =
                                "DELETE [DocumentsForOCR_Queue] WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                            connection.Execute(sql_14,
                                new
                                {
                                    DocumentID = documentFilter.DocumentID
                                }, transaction);
                        }

                        // Runs for every status. Automation events linked through DocumentRoute to
                        // this document, and still at status 1, are moved to status 3.
                        string sql_15 =
                            "Update [AutomationEvents] WITH (ROWLOCK) SET [Status] = 3 FROM [AutomationEvents] INNER JOIN [DocumentRoute] ON [AutomationEvents].RoutedItemID = [DocumentRoute].DocumentRouteID WHERE [DocumentRoute].DocumentID = @DocumentID AND [AutomationEvents].[Status] = 1";
                        connection.Execute(sql_15, new { DocumentID = documentFilter.DocumentID }, transaction);

                        // Route rows of item type 6 for this document are reset to status 0,
                        // whatever the new document status is.
                        string sql_16 =
                            "Update [DocumentRoute] WITH (ROWLOCK) SET [Status] = 0 WHERE DocumentID = @DocumentID AND ItemType = 6";
                        connection.Execute(sql_16, new { DocumentID = documentFilter.DocumentID }, transaction);
                        
                        // Recomputes the sub-divider's Count from the Documents rows under it that
                        // have Status 1. The T-SQL guard skips the update when the document has no
                        // sub-divider or its SubDividerID is 0. This statement runs before the
                        // status updates below, so the count reflects the statuses stored at that
                        // moment.
                        string sql_17 =
                            "DECLARE @SubDividerID Int SELECT @SubDividerID = SubDividerID FROM Documents WHERE DocumentID = @DocumentID  " +
                            "IF ISNULL(@SubDividerID,0) <> 0  " +
                            "BEGIN  " +
                            "UPDATE [SubDividers] WITH (ROWLOCK) SET [Count] = (SELECT COUNT(*)\r\n\t\t\t\t\t\t   FROM Documents WHERE SubDividerID = @SubDividerID AND [Status] = 1) WHERE SubDividerID=@SubDividerID END";
                        connection.Execute(sql_17, new { DocumentID = documentFilter.DocumentID }, transaction);


                        // Workflow queue assignments for the document are removed whatever the new
                        // status is.
                        string sql_18 =
                            "DELETE [WorkFlowQueueAssignments] WITH (ROWLOCK) WHERE DocumentID = @DocumentID";
                        connection.Execute(sql_18, new { DocumentID = documentFilter.DocumentID }, transaction);

                        // The new status is written to both Document and Documents. The Documents
                        // statement sets DateFiled and UserFiled instead of ModifiedDate and
                        // ModifiedByID, and GetDate() takes the server's clock rather than the
                        // caller's.
                        string sql_19 =
                            "UPDATE [Document] WITH (ROWLOCK) SET ModifiedDate = GetDate(), ModifiedByID = @UserFiled, [Status] = @Status WHERE DocumentID = @DocumentID";
                        connection.Execute(sql_19,
                            new
                            {
                                UserFiled = documentFilter.UserFiled,
                                Status = documentFilter.Status,
                                DocumentID = documentFilter.DocumentID
                            }, transaction);

                        string sql_20 =
                            "UPDATE [Documents] WITH (ROWLOCK) SET DateFiled = GetDate(), UserFiled = @UserFiled, [Status] = @Status WHERE DocumentID = @DocumentID";
                        connection.Execute(sql_20,
                            new
                            {
                                UserFiled = documentFilter.UserFiled,
                                Status = documentFilter.Status,
                                DocumentID = documentFilter.DocumentID
                            }, transaction);


                        // Reached only when every statement above has succeeded; any exception
                        // jumps to the catch before this line.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        // Undoes every statement executed so far in this call, including the
                        // deletes of the Deleted branch.
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not delete document", ex);
                    }
                }
            }
            return documentFilter.DocumentID;
        }

        /// <summary>
        /// DocumentID 0 marks a new document. A Document with DocumentID 0 is inserted and comes
        /// back carrying its new identity, while one with DocumentID 42 is updated in place. In
        /// both cases the same object is returned, changed in place.
        /// </summary>
        public Document SaveDocument(Document document, string sqlconn)
        {
            if (document == null) { throw new ArgumentNullException("document"); }

            if (document.DocumentID == 0)
            {
                return AddDocument(document,sqlconn);
            }
            else
            {
                return UpdateDocument(document,sqlconn);
            }
        }
        /// <summary>
        /// Inserts the row, takes its identity, then calls FB_Documents_Insert and
        /// FB_Documents_Save with that identity, all in one transaction. The OCR queue call happens
        /// after commit on its own connection. An exception there surfaces after the document is
        /// already saved.
        /// </summary>
        private Document AddDocument(Document document, string sqlconn)
        {
            // Both timestamps are replaced with the local clock, so values the caller set are
            // discarded. ModifiedDate is later also sent to FB_Documents_Save as DateFiled.
            document.CreatedDate = DateTime.Now;
            document.ModifiedDate = DateTime.Now;
            // The trailing SELECT SCOPE_IDENTITY() returns the identity generated by this INSERT
            // in the same scope, so the batch yields exactly one row holding the new DocumentID.
            string sql = "INSERT INTO Document (FileID, Name, RelProjectID, ArchiveID, Archive, [Status], CreatedByID, CreatedDate, ModifiedByID, ModifiedDate, Description, Extension, Divider, Separator, Pages, SortOrder, RevDocumentID, DocSetRole, DocSetGUID, IsRecordDeclared, DocumentSizeInBytes, LastView, AnnotationSize, EformID, EformDue, EformComplete, ProcessStepID, LockedBy, DocPtr, BatchDate, DocumentDate, RemoteID, Cleaned, [Encrypted], Secured) VALUES (@FileID, @Name, @RelProjectID, @ArchiveID, @Archive, @Status, @CreatedByID, @CreatedDate, @ModifiedByID, @ModifiedDate, @Description, @Extension, @Divider, @Separator, @Pages, @SortOrder, @RevDocumentID, @DocSetRole, @DocSetGUID, @IsRecordDeclared, @DocumentSizeInBytes, @LastView, @AnnotationSize, @EformID, @EformDue, @EformComplete, @ProcessStepID, @LockedBy, @DocPtr, @BatchDate, @DocumentDate, @RemoteID, @Cleaned, @Encrypted, @Secured)" +
                "  SELECT SCOPE_IDENTITY()";

            if (test) return null; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                using (var transaction = connection.BeginTransaction())
                {
                    try
                    {
                        var param1 = new
                        {
                            FileID = document.FileID,
                            Name = document.Name,
                            RelProjectID = document.RelProjectID,
                            ArchiveID = document.ArchiveID,
                            Archive = document.Archive,
                            Status = document.Status,
                            CreatedByID = document.CreatedByID,
                            CreatedDate = document.CreatedDate,
                            ModifiedByID = document.ModifiedByID,
                            ModifiedDate = document.ModifiedDate,
                            Description = document.Description,
                            Extension = document.Extension,
                            Divider = document.Divider,
                            Separator = document.Separator,
                            Pages = document.Pages,
                            SortOrder = document.SortOrder,
                            RevDocumentID = document.RevDocumentID,
                            DocSetRole = document.DocSetRole,
                            DocSetGUID = document.DocSetGUID,
                            IsRecordDeclared = document.IsRecordDeclared,
                            DocumentSizeInBytes = document.DocumentSizeInBytes,
                            LastView = document.LastView,
                            AnnotationSize = document.AnnotationSize,
                            EformID = document.EformID,
                            EformDue = document.EformDue,
                            EformComplete = document.EformComplete,
                            ProcessStepID = document.ProcessStepID,
                            LockedBy = document.LockedBy,
                            DocPtr = document.DocPtr,
                            BatchDate = document.BatchDate,
                            DocumentDate = document.DocumentDate,
                            RemoteID = document.RemoteID,
                            Cleaned = document.Cleaned,
                            Encrypted = document.Encrypted,
                            Secured = document.Secured
                        };

                        // Single() requires exactly one row. The identity is read as an int and
                        // stored in DocumentID. It must be set here, before param2 and param3 are
                        // built, because both copy document.DocumentID.
                        document.DocumentID = connection.Query<int>(sql, param1, transaction).Single();
                        var param2 = new
                        {
                            DocumentID = document.DocumentID,
                            FileID = document.FileID
                        };
                        // The procedure receives only the new ID and FileID. The buffered flag set
                        // to true reads every result row before the next command runs on the same
                        // connection and transaction.
                        connection.Query("FB_Documents_Insert", param2, transaction, true, null,
                            CommandType.StoredProcedure);
                        
                        // DocText is filled from the document's Name, DocumentContents is sent
                        // empty, and DateFiled and UserFiled repeat ModifiedDate and ModifiedByID.
                        // UpdateDocument sends this same set to the same procedure, so the two
                        // lists are kept in step.
                        var param3 = new
                        {
                            RelProjectID = document.RelProjectID,
                            FileID = document.FileID,
                            DocumentID = document.DocumentID,
                            Divider = document.Divider,
                            Separator = document.Separator,
                            CreatedByID = document.CreatedByID,
                            CreatedDate = document.CreatedDate,
                            ModifiedByID = document.ModifiedByID,
                            ModifiedDate = document.ModifiedDate,
                            Description = document.Description,
                            Extension = document.Extension,
                            Status = document.Status,
                            Pages = document.Pages,
                            SortOrder = document.SortOrder,
                            ArchiveID = document.ArchiveID,
                            DocumentSizeInBytes = document.DocumentSizeInBytes,
                            LastView = document.LastView,
                            AnnotationSize = document.AnnotationSize,
                            EformID = document.EformID,
                            EformDue = document.EformDue,
                            EformComplete = document.EformComplete,
                            ProcessStepID = document.ProcessStepID,
                            RevDocumentID = document.RevDocumentID,
                            LockedBy = document.LockedBy,
                            DocPtr = document.DocPtr,
                            BatchDate = document.BatchDate,
                            Cleaned = document.Cleaned,
                            DocumentDate = document.DocumentDate,
                            Encrypted = document.Encrypted,
                            Secured = document.Secured,
                            DocText = document.Name,
                            DocumentContents = "",
                            Notes = document.Notes,
                            RemoteID = document.RemoteID,
                            DocSetRole = document.DocSetRole,
                            DocSetGUID = document.DocSetGUID,
                            DateFiled = document.ModifiedDate,
                            UserFiled = document.ModifiedByID
                        };
                        connection.Query("FB_Documents_Save", param3, transaction, true, null,
                            CommandType.StoredProcedure);

                        // Nothing is committed until the insert and both procedures have
                        // succeeded.
                        transaction.Commit();

                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not save Document", ex);
                    }
                }
            }
            // Both IDs must be positive because AddDocumentToOCRQueue throws on 0, so a document
            // with FileID 0 is simply not queued. A blank Extension still reaches that call and
            // throws ArgumentNullException after the insert has been committed.
            if (document.DocumentID > 0 && document.FileID > 0)
            {
                AddDocumentToOCRQueue(document.DocumentID, document.FileID, document.Extension,sqlconn);
            }
            return document;
        }
        /// <summary>
        /// Overwrites every column of the existing row with the object's values, including
        /// CreatedByID and CreatedDate, then calls FB_Documents_Save in the same transaction. After
        /// commit it queues OCR, writes the note when Notes is not null, and stores full text only
        /// for TextOnly saves with non-blank text. An ID with no matching row changes nothing in
        /// the UPDATE but still runs the procedure.
        /// </summary>
        private Document UpdateDocument(Document document, string sqlconn)
        {
            string sql = "UPDATE Document WITH (ROWLOCK) SET FileID = @FileID, Name = @Name, RelProjectID = @RelProjectID, ArchiveID = @ArchiveID, Archive = @Archive, [Status] = @Status, CreatedByID = @CreatedByID, CreatedDate = @CreatedDate, ModifiedByID = @ModifiedByID, ModifiedDate = @ModifiedDate, Description = @Description, Extension = @Extension, Divider = @Divider, Separator = @Separator, Pages = @Pages, SortOrder = @SortOrder, RevDocumentID = @RevDocumentID, DocSetRole = @DocSetRole, DocSetGUID = @DocSetGUID, IsRecordDeclared = @IsRecordDeclared, DocumentSizeInBytes = @DocumentSizeInBytes, LastView = @LastView, AnnotationSize = @AnnotationSize, EformID = @EformID, EformDue = @EformDue, EformComplete = @EformComplete, ProcessStepID = @ProcessStepID, LockedBy = @LockedBy, DocPtr = @DocPtr, BatchDate = @BatchDate, DocumentDate = @DocumentDate, RemoteID = @RemoteID, Cleaned = @Cleaned, [Encrypted] = @Encrypted, Secured = @Secured " +
" WHERE DocumentID = @DocumentID";
            if (test) return null; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                using (var transaction = connection.BeginTransaction())
                {
                    try
                    {
                        connection.Execute(sql,
                            new
                            {
                                FileID = document.FileID,
                                Name = document.Name,
                                RelProjectID = document.RelProjectID,
                                ArchiveID = document.ArchiveID,
                                Archive = document.Archive,
                                Status = document.Status,
                                CreatedByID = document.CreatedByID,
                                CreatedDate = document.CreatedDate,
                                ModifiedByID = document.ModifiedByID,
                                ModifiedDate = document.ModifiedDate,
                                Description = document.Description,
                                Extension = document.Extension,
                                Divider = document.Divider,
                                Separator = document.Separator,
                                Pages = document.Pages,
                                SortOrder = document.SortOrder,
                                RevDocumentID = document.RevDocumentID,
                                DocSetRole = document.DocSetRole,
                                DocSetGUID = document.DocSetGUID,
                                IsRecordDeclared = document.IsRecordDeclared,
                                DocumentSizeInBytes = document.DocumentSizeInBytes,
                                LastView = document.LastView,
                                AnnotationSize = document.AnnotationSize,
                                EformID = document.EformID,
                                EformDue = document.EformDue,
                                EformComplete = document.EformComplete,
                                ProcessStepID = document.ProcessStepID,
                                LockedBy = document.LockedBy,
                                DocPtr = document.DocPtr,
                                BatchDate = document.BatchDate,
                                DocumentDate = document.DocumentDate,
                                RemoteID = document.RemoteID,
                                Cleaned = document.Cleaned,
                                Encrypted = document.Encrypted,
                                Secured = document.Secured,
                                DocumentID = document.DocumentID
                            }, transaction);

                        var param =
                            new
                            {
                                RelProjectID = document.RelProjectID,
                                FileID = document.FileID,
                                DocumentID = document.DocumentID,
                                Divider = document.Divider,
                                Separator = document.Separator,
                                CreatedByID = document.CreatedByID,
                                CreatedDate = document.CreatedDate,
                                ModifiedByID = document.ModifiedByID,
                                ModifiedDate = document.ModifiedDate,
                                Description = document.Description,
                                Extension = document.Extension,
                                Status = document.Status,
                                Pages = document.Pages,
                                SortOrder = document.SortOrder,
                                ArchiveID = document.ArchiveID,
                                DocumentSizeInBytes = document.DocumentSizeInBytes,
                                LastView = document.LastView,
                                AnnotationSize = document.AnnotationSize,
                                EformID = document.EformID,
                                EformDue = document.EformDue,
                                EformComplete = document.EformComplete,
                                ProcessStepID = document.ProcessStepID,
                                RevDocumentID = document.RevDocumentID,
                                LockedBy = document.LockedBy,
                                DocPtr = document.DocPtr,
                                BatchDate = document.BatchDate,
                                Cleaned = document.Cleaned,
                                DocumentDate = document.DocumentDate,
                                Encrypted = document.Encrypted,
                                Secured = document.Secured,
                                DocText = document.Name,
                                DocumentContents = "",
                                Notes = document.Notes,
                                RemoteID = document.RemoteID,
                                DocSetRole = document.DocSetRole,
                                DocSetGUID = document.DocSetGUID,
                                DateFiled = document.ModifiedDate,
                                UserFiled = document.ModifiedByID
                            };

                        // Uses the same stored procedure and parameter shape as AddDocument, so
                        // whatever the procedure does applies alike to inserts and updates.
                        connection.Query("FB_Documents_Save", param, transaction, true, null,
                            CommandType.StoredProcedure);

                        transaction.Commit();

                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        throw new InvalidOperationException("Could not save Document", ex);
                    }

                }
            }
            // The follow-up calls below each open their own connection and are outside the
            // committed transaction. An exception in one leaves the saved row in place and skips
            // the calls after it.
            if (document.DocumentID > 0 && document.FileID > 0)
            {
                AddDocumentToOCRQueue(document.DocumentID, document.FileID, document.Extension,sqlconn);
            }
            // Null means the note is left untouched. An empty string is written and overwrites any
            // existing note.
            if (document.Notes != null)
            {
                AddUpdateDocumentNote(document.DocumentID, document.Notes,sqlconn);
            }
            // Both conditions must hold: SaveStyle is TextOnly and FullText has non-whitespace
            // content. UpdateContents also removes the document from the OCR queue, so for such
            // saves the queue entry added just above is removed again.
            if (!string.IsNullOrWhiteSpace(document.FullText) && document.SaveStyle == DocumentSaveStyle.TextOnly)
                UpdateContents(document,sqlconn);

            return document;
        }

        /// <summary>
        /// Zero IDs and a blank extension throw ArgumentNullException. Extensions in the HTML list
        /// are never queued. The match is exact and case-sensitive, so "HTM" is skipped while "htm"
        /// is queued. A second call for an already queued document finds the row and inserts
        /// nothing.
        /// </summary>
        public void AddDocumentToOCRQueue(long DocumentID, long FileID, string Extension,string sqlconn)
        {
            if (DocumentID == 0) { throw new ArgumentNullException("DocumentID"); }
            if (FileID == 0) { throw new ArgumentNullException("FileID"); }
            if (string.IsNullOrWhiteSpace(Extension)) { throw new ArgumentNullException("Extension"); }
            string[] htmlTypes = { "HTML", "HTM", "XML" };
            if (!htmlTypes.Contains(Extension))
            {
                // Dapper opens a closed connection itself for Query and Execute, which is why no
                // Open call appears here. FirstOrDefault gives 0 when no row exists and 1 when the
                // row exists.
                string sqlCheck = "SELECT 1 FROM DocumentsForOCR_Queue WHERE DocumentID = @DocumentID";
                int Exists = 0;
                using (var connection = new SqlConnection(sqlconn))
                {
                    Exists = connection.Query<int>(sqlCheck, new { DocumentID = DocumentID }).FirstOrDefault();
                }
                if (Exists == 0)
                {
                    // Inserts through a join to File to pick up the ProjectID, with OCR_Status 0.
                    // If the document's FileID has no File row, the SELECT returns nothing and no
                    // queue row is created. The statement is stored in the shared sql field.
                    sql =
                     "INSERT INTO DocumentsForOCR_Queue (DocumentID, ProjectID, OCR_Status) " +
                    "SELECT d.DocumentID, f.ProjectID, 0 FROM Document d JOIN [File] f ON f.FileID = d.FileID AND d.DocumentID = @DocumentID";
                    using (var connection = new SqlConnection(sqlconn))
                    {
                        connection.Execute(sql, new {DocumentID = DocumentID});
                    }
                }
            }
        }

        /// <summary>
        /// Throws on DocumentID 0; otherwise it deletes the queue row only if the check finds one.
        /// Calling it for a document that is not queued does nothing.
        /// </summary>
        public void RemoveDocumentFromOCRQueue(long DocumentID, string sqlconn)
        {
            if (DocumentID == 0) { throw new ArgumentNullException("DocumentID"); }
            string sqlCheck = "SELECT 1 FROM DocumentsForOCR_Queue WHERE DocumentID = @DocumentID";
            int Exists = 0;
            using (var connection = new SqlConnection(sqlconn))
            {
                Exists = connection.Query<int>(sqlCheck, new { DocumentID = DocumentID }).FirstOrDefault();
            }
            // Exists can be 1 only because the check selects the literal 1. A missing row leaves
            // it at 0 through FirstOrDefault.
            if (Exists == 1)
            {
                sql =
                 "DELETE DocumentsForOCR_Queue WHERE DocumentID = @DocumentID";
                using (var connection = new SqlConnection(sqlconn))
                {
                    connection.Execute(sql, new { DocumentID = DocumentID });
                }
            }
        }

        /// <summary>
        /// Sets statusString and appends to whereClause before choosing a query, so even calls that
        /// return null change the state that later list methods read. The order of the tests
        /// decides the path. An all-default filter, or DocumentID -100, returns the placeholder row
        /// with ID 0. A positive ID with CurrentOrArchived applies the status list, and any other
        /// positive ID ignores status. Every other filter returns null.
        /// </summary>
        public Document GetDocument(DocumentFilter documentFilter, string sqlconn)
        {
            if (documentFilter == null) { throw new ArgumentNullException("documentFilter"); }
            SetStatusString(documentFilter.Status);
            SetWhereClause(documentFilter);

            // For example, RangeBegin 1 and RangeLength 1, with ProjectID, FileID and DocumentID
            // at 0 and Status Unknown, returns GetZeroDocument. Change RangeLength to 2 and every
            // test below fails, so the method returns null.
            if (documentFilter.RangeBegin == 1 && documentFilter.RangeLength == 1 && documentFilter.ProjectID == 0 && documentFilter.Status == DocumentStatus.Unknown && documentFilter.FileID == 0 && documentFilter.DocumentID == 0) { return GetZeroDocument(sqlconn); }
            if (documentFilter.DocumentID == -100) { return GetZeroDocument(sqlconn); }
            // Must be tested before the plain-ID case. With CurrentOrArchived, statusString holds
            // the list set just above, and a document whose status is outside that list yields
            // null.
            if (documentFilter.DocumentID > 0 && documentFilter.Status == DocumentStatus.CurrentOrArchived) { return GetDocumentByIDAndStatus(documentFilter.DocumentID,sqlconn); }
            if (documentFilter.DocumentID > 0) { return GetDocumentByID(documentFilter.DocumentID,sqlconn); }

            return null;
        }

        /// <summary>
        /// Requires a non-zero DocumentID. The full text goes into DocumentFullText, inserted or
        /// updated, and into Documents.Contents in one transaction. If either statement throws, the
        /// using block disposes the uncommitted transaction, which rolls it back, and the exception
        /// propagates unwrapped. Only after commit is the document removed from the OCR queue,
        /// since its text is then stored.
        /// </summary>
        public void UpdateContents(Document document,string sqlconn)
        {
            if (document.DocumentID == 0)
            {
                throw new ArgumentNullException("Document ID can not be 0");
            }
            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                using (var transaction = connection.BeginTransaction())
                {
                    // IF NOT EXISTS keeps one DocumentFullText row per document: the first call
                    // inserts it, and later calls overwrite Value.
                    string sql =
                        "IF NOT EXISTS (SELECT [Value] FROM [DocumentFullText] WHERE DocumentID=@DocumentID) " +
                        "INSERT INTO DocumentFullText(DocumentID,[Value]) VALUES(@DocumentID, @FullText) " +
                        "ELSE " +
                        "UPDATE [DocumentFullText] SET [Value]=@FullText WHERE DocumentID = @DocumentID";
                    connection.Execute(sql,
                        new { FullText = document.FullText, DocumentID = document.DocumentID }, transaction);

                    string sql2 =
                        "UPDATE [Documents] SET [Contents]=@FullText WHERE DocumentID = @DocumentID";
                    connection.Execute(sql2,
                        new
                        {
                            FullText = document.FullText,
                            DocumentID = document.DocumentID
                        }, transaction);

                    transaction.Commit();
                }
            }
            RemoveDocumentFromOCRQueue(document.DocumentID,sqlconn);
        }

        /// <summary>
        /// Throws on DocumentID 0, then writes the single DocumentNote row for the document with
        /// one statement and no transaction. A null Notes is sent as a database NULL. The statement
        /// text is stored in the shared sql field.
        /// </summary>
        public void AddUpdateDocumentNote(long DocumentID, string Notes,string sqlconn)
        {
            if (DocumentID == 0)
            {
                throw new ArgumentNullException("Document ID can not be 0");
            }
            using (var connection = new SqlConnection(sqlconn))
            {
                sql =
                    "IF NOT EXISTS (SELECT DocumentID, Value FROM [DocumentNote] WHERE DocumentID = @DocumentID)\r\n" +
                    "                            INSERT INTO DocumentNote (DocumentID, Value) VALUES (@DocumentID, @Notes)\r\n" +
                    "                        ELSE\r\n" +
                    "                            UPDATE [DocumentNote] SET Value = @Notes WHERE DocumentID = @DocumentID";
                connection.Execute(sql, new
                {
                    DocumentID = DocumentID,
                    Notes = Notes
                });
            }
        }

        /// <summary>
        /// Deletes every DocumentText row for the given ID. An ID with no rows deletes nothing and
        /// raises no error.
        /// </summary>
        public void ClearDocumentText(long DocumentID, string sqlconn)
        {
            sql = "DELETE DocumentText WITH (ROWLOCK) WHERE DocumentID = @DocumentID";

            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Execute(sql, new { DocumentID = DocumentID });
            }
        }

        /// <summary>
        /// A single status becomes its integer value as text; for example, a member with value 2
        /// gives "2". The four group members map to fixed comma lists for IN clauses. Unknown
        /// matches no branch, so statusString keeps the value from an earlier call, or stays empty
        /// on a new instance.
        /// </summary>
        private void SetStatusString(DocumentStatus documentStatus)
        {
            if (documentStatus != DocumentStatus.Unknown && documentStatus != DocumentStatus.CurrentOrArchived &&
                documentStatus != DocumentStatus.StatusAllButArchiveAndFileDeletedAndRecycled &&
                documentStatus != DocumentStatus.StatusAllButArchiveDeletedAndRecycled &&
                documentStatus != DocumentStatus.StatusAllButArchiveDeleted)
            {
                statusString = ((int) documentStatus).ToString();
            }
            else if (documentStatus == DocumentStatus.CurrentOrArchived)
            {
                // These code lists are inserted verbatim into IN (...) clauses. Editing one
                // changes every query that reads statusString after that status is chosen.
                statusString = "1,2,4,5,500,509,510,519,520,529,590,599";
            }
            else if (documentStatus == DocumentStatus.StatusAllButArchiveAndFileDeletedAndRecycled)
            {
                statusString = "5,500,510,520,599";
            }
            else if (documentStatus == DocumentStatus.StatusAllButArchiveDeleted)
            {
                statusString = "510,520";
            }
            else if (documentStatus == DocumentStatus.StatusAllButArchiveDeletedAndRecycled)
            {
                statusString = "5,500,509,510,519,520,529,590,599";
            }
        }

        /// <summary>
        /// Each active filter appends a fragment that starts with AND and ends in a space, so the
        /// text can follow any existing condition, as it does after "D.FileID = 0 " in
        /// GetDocumentsByDocSetRole. Numbers and dates are formatted into the text. In string
        /// values each single quote is doubled, so it's becomes 'it''s'. The field grows with every
        /// call, because fragments are appended to whatever is already stored.
        /// </summary>
        private void SetWhereClause(DocumentFilter documentFilter)
        {
            if (!string.IsNullOrWhiteSpace(statusString))
            {
                whereClause += "AND D.Status IN (" + statusString + ") ";
            }
            if (documentFilter.UserFiled > 0)
            {
                // A non-empty list replaces the single value. UserFiled 5 with MultiUserFiledIDs
                // [3,4] yields AND (D.UserFiled IN (3,4)), so the 5 acts only as the switch that
                // turns the filter on.
                if (documentFilter.MultiUserFiledIDs != null && documentFilter.MultiUserFiledIDs.Count > 0)
                {
                    var IDs = string.Join(",", documentFilter.MultiUserFiledIDs);
                    whereClause += "AND (D.UserFiled IN (" + IDs + ")) ";
                }
                else
                {
                    whereClause += string.Format("AND D.UserFiled = {0} ", documentFilter.UserFiled);
                }
            }
            if (documentFilter.UserCreated > 0)
            {
                if (documentFilter.MultiUserCreatedIDs != null && documentFilter.MultiUserCreatedIDs.Count > 0)
                {
                    var IDs = string.Join(",", documentFilter.MultiUserCreatedIDs);
                    whereClause += "AND (D.UserCreated IN (" + IDs + ")) ";
                }
                else
                {
                    whereClause += string.Format("AND D.UserCreated = {0} ", documentFilter.UserCreated);
                }
            }
            if (documentFilter.RelProjectID > 0)
            {
                // The same pattern uses the logged-in user's project list when it has entries.
                // RelProjectID must still be positive for either form to be added.
                if (documentFilter.LoggedInUserProjectIDs != null && documentFilter.LoggedInUserProjectIDs.Count > 0)
                {
                    var IDs = string.Join(",", documentFilter.LoggedInUserProjectIDs);
                    whereClause += "AND (D.RelProjectID IN (" + IDs + ")) ";
                }
                else
                {
                    whereClause += string.Format("AND D.RelProjectID = {0} ", documentFilter.RelProjectID);
                }
            }

            if (documentFilter.ArchiveID > 0)
            {
                whereClause += string.Format("AND D.ArchiveID = {0} ", documentFilter.ArchiveID);
            }
            if (!string.IsNullOrWhiteSpace(documentFilter.Separator))
            {
                whereClause += "AND D.Separator = '" + documentFilter.Separator.Replace("'", "''") + "' ";
            }
            if (!string.IsNullOrWhiteSpace(documentFilter.Divider))
            {
                whereClause += "AND D.Divider = '" + documentFilter.Divider.Replace("'", "''") + "' ";
            }
            // 1 January 1990 is the "not set" marker for every date field here. Any other value,
            // including DateTime.MinValue, adds a condition.
            if (documentFilter.BatchDate != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.BatchDate = {0} ", documentFilter.BatchDate);
            }
            // Only TriState.True adds the master-sheet condition; False and any other value add
            // nothing.
            if (documentFilter.IsMasterSheet == TriState.True)
            {
                whereClause += "AND D.Extension = 'MSHEET' ";
            }
            if (documentFilter.LastViewFrom != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.LastViewFrom >= {0} ", documentFilter.LastViewFrom);
            }
            if (documentFilter.LastViewTo != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.LastViewTo <= {0} ", documentFilter.LastViewTo);
            }
            if (documentFilter.DateCreatedFrom != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.DateCreatedFrom >= {0} ", documentFilter.DateCreatedFrom);
            }
            if (documentFilter.DateCreatedTo != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.DateCreatedTo <= {0} ", documentFilter.DateCreatedTo);
            }
            if (documentFilter.DateFiledFrom != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.DateFiledFrom >= {0} ", documentFilter.DateFiledFrom);
            }
            if (documentFilter.DateFiledTo != new DateTime(1990, 1, 1))
            {
                whereClause += string.Format("AND D.DateFiledTo <= {0} ", documentFilter.DateFiledTo);
            }
            // ChangedSinceLastArchive has three outcomes. False keeps documents filed on or before
            // the archive date, and True keeps those filed later or never archived. Any other
            // value adds no condition. With False, a NULL ArchiveDate makes the comparison
            // unknown, so the row is dropped.
            if (documentFilter.ChangedSinceLastArchive == TriState.False)
            {
                whereClause += "AND D.DateFiled <= A.ArchiveDate ";
            }
            if (documentFilter.ChangedSinceLastArchive == TriState.True)
            {
                whereClause += "AND (A.ArchiveDate IS NULL OR D.DateFiled > A.ArchiveDate) ";
            }
            if (!string.IsNullOrWhiteSpace(documentFilter.DocumentName))
            {
                whereClause += "AND D.DocText = '" + documentFilter.DocumentName.Replace("'", "''") + "'";
            }
        }
        /// <summary>
        /// Returns null, not the preallocated empty Document, when no row matches, because
        /// FirstOrDefault replaces it. Query errors are wrapped in InvalidOperationException.
        /// Errors from Open are not wrapped, since Open runs outside the try.
        /// </summary>
        private Document GetDocumentByID(long documentID, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocumentID = @documentID";
            if (test) return null; //DEBUG ONLY

            Document doc = new Document();
            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                try
                {
                    doc = connection.Query<Document>(sql, new {documentID = documentID}).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new InvalidOperationException("Could not get document", ex);
                }

            }

            return doc;
        }
        /// <summary>
        /// Reads the row with DocumentID 0 as a template, using only Document columns. It then
        /// replaces null Name, Divider and Separator with empty strings, and sets Pages, EformID,
        /// AnnotationSize, RemoteID, DocPtr and LockedBy to 0 whatever the row holds.
        /// </summary>
        public Document GetZeroDocument(string sqlconn)
        {
            sql = "SELECT " + SelectStringLimited() + " " + FromString() +
                  " WITH (NOLOCK) WHERE D.DocumentID = 0";
            if (test) return null; //DEBUG ONLY

            Document doc = new Document();
            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                try
                {
                    doc = connection.Query<Document>(sql).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new InvalidOperationException("Could not get document", ex);
                }

            }
            if (doc.Name == null) doc.Name = string.Empty;
            if (doc.Divider == null) doc.Divider = string.Empty;
            if (doc.Separator == null) doc.Separator = string.Empty;
            doc.Pages = 0;
            doc.EformID = 0;
            doc.AnnotationSize = 0;
            doc.RemoteID = 0;
            doc.DocPtr = 0;
            doc.LockedBy = 0;
            return doc;
        }

        /// <summary>
        /// Works like GetDocumentByID with the statusString list added. GetDocument sets that list
        /// just before calling this, and a document outside the list gives null.
        /// </summary>
        private Document GetDocumentByIDAndStatus(long documentID, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocumentID = @documentID AND D.Status IN (" + statusString + ")";
            if (test) return null; //DEBUG ONLY

            Document doc = new Document();
            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                try
                {
                    doc = connection.Query<Document>(sql, new {documentID = documentID}).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new InvalidOperationException("Could not get document", ex);
                }

            }

            return doc;
        }

        /// <summary>
        /// Reads the highest DocumentID from Documents under NOLOCK, so the result can include rows
        /// from uncommitted inserts. Query errors are wrapped like those in the single-document
        /// reads.
        /// </summary>
        public long GetMaxDocumentID(string sqlconn)
        {
            sql = "Select MAX(DocumentID) as DocumentID FROM Documents WITH (NOLOCK)";
            if (test) return 0; //DEBUG ONLY
            long maxID = 0;
            using (var connection = new SqlConnection(sqlconn))
            {
                connection.Open();
                try
                {
                    maxID = connection.Query<long>(sql).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new InvalidOperationException("Could not get document", ex);
                }

            }
            return maxID;
        }

        /// <summary>
        /// Builds a paged query without running it. The inner SELECT numbers each filtered row with
        /// ROW_NUMBER and attaches the total match count, and the outer SELECT keeps the requested
        /// RowID window. Only criteria with IsDocumentLevel set contribute joins and WHERE text
        /// here. Every criterion still supplies parameters and pre/post statements in the callers.
        /// The criterion texts are inserted as given, so their parameter names must match what
        /// BuildParameters adds.
        /// </summary>
        public string GetDocumentsSQL(DocumentFilter documentFilter)
        {
            var stringBuilderWhereClause = new StringBuilder();
            var stringBuilderJoinClause = new StringBuilder();
            var stringBuilderExtraClause = new StringBuilder();

            foreach (var searchCriteria in documentFilter.DocumentSearchCriterias)
            {
                if (searchCriteria.IsDocumentLevel)
                {
                    // Each criterion's join is written before the joins from JoinString. Its ON
                    // clause can therefore refer to D, but not to A, U, U2, DocumentNote or DFT.
                    if (!string.IsNullOrEmpty(searchCriteria.Join()))
                    {
                        stringBuilderJoinClause.AppendLine(string.Format("\r\n {0}", searchCriteria.Join()));
                    }
                    // AND is written only between non-empty conditions. Criteria whose Where texts
                    // are "X = 1", "" and "Y = 2" give "X = 1", AND and "Y = 2" on separate lines.
                    if (stringBuilderWhereClause.Length > 0 && searchCriteria.Where().Length > 0)
                    {
                        stringBuilderWhereClause.AppendLine("AND");
                    }
                    if (searchCriteria.Where().Length > 0)
                    {
                        stringBuilderWhereClause.AppendLine(searchCriteria.Where());
                    }
                }
            }

            var finalStringBuilder = new StringBuilder();
            finalStringBuilder.AppendLine(
                "SELECT " + Select_DocumentRange() + ", DocumentRange.RowID,  DocumentRange.TotalCount FROM ( SELECT ");
            // A blank sort, or one that fails IsSortColumnList, falls back to DocumentID order.
            // Only the first term gets the D. prefix: "Name DESC, SortOrder" becomes ORDER BY
            // D.Name DESC, SortOrder, so later terms are resolved against all the joined tables.
            if (!string.IsNullOrWhiteSpace(documentFilter.Sort) && IsSortColumnList(documentFilter.Sort))
            {
                finalStringBuilder.AppendLine(" Row_Number() OVER (ORDER BY D." + documentFilter.Sort + ") AS RowID, ");
            }
            else
            {
                finalStringBuilder.AppendLine(" Row_Number() OVER (ORDER BY D.DocumentID) AS RowID, ");
            }

            finalStringBuilder.AppendLine(" " + SelectStringExpanded() + " ");
            finalStringBuilder.AppendLine("\r\n");
            // COUNT(*) OVER() is evaluated before the outer range filter, so every returned row
            // carries the count of all matches, not just the rows of the page.
            finalStringBuilder.AppendLine(", COUNT(*) OVER() AS [TotalCount] \r\n ");
            finalStringBuilder.AppendLine(" FROM [Document] D \r\n ");
            if (!string.IsNullOrWhiteSpace(stringBuilderJoinClause.ToString()))
            {
                finalStringBuilder.AppendLine(stringBuilderJoinClause.ToString() + "\r\n");
            }
            finalStringBuilder.AppendLine(JoinString() + "\r\n");
            // WHERE is always written. Without any criteria text it takes an always-true
            // condition, so the statement still parses.
            finalStringBuilder.AppendLine(string.IsNullOrWhiteSpace(stringBuilderWhereClause.ToString()) ? "WHERE 1=1 \r\n" : "WHERE \r\n");
            if (!string.IsNullOrWhiteSpace(stringBuilderWhereClause.ToString()))
            {
                finalStringBuilder.AppendLine(stringBuilderWhereClause.ToString() + "\r\n");
            }
            if (!string.IsNullOrWhiteSpace(stringBuilderExtraClause.ToString()))
            {
                finalStringBuilder.AppendLine(stringBuilderExtraClause.ToString() + "\r\n");
            }
            finalStringBuilder.AppendLine(" ) AS DocumentRange ");
            // With RangeBegin 11 and RangeLength 10, endRange is 11 + 10 - 1 = 20, and rows 11 to
            // 20 are kept. With RangeLength 0 the condition becomes RowID > 11, which starts at
            // row 12. Any other combination, such as RangeBegin 0, adds no filter and returns
            // every row.
            if (documentFilter.RangeBegin > 0 & documentFilter.RangeLength > 0)
            {
                finalStringBuilder.AppendLine("");
                var endRange = (documentFilter.RangeBegin + documentFilter.RangeLength) - 1;
                finalStringBuilder.AppendLine(string.Format("WHERE DocumentRange.RowID BETWEEN {0} AND {1}",
                    documentFilter.RangeBegin, endRange));
            }
            else if (documentFilter.RangeBegin > 0 & documentFilter.RangeLength == 0)
            {
                finalStringBuilder.AppendLine("");
                finalStringBuilder.AppendLine(string.Format("WHERE DocumentRange.RowID > {0}",
                    documentFilter.RangeBegin));
            }
            // Ordering by RowID keeps the output in the sort chosen inside the derived table.
            finalStringBuilder.AppendLine("ORDER BY DocumentRange.RowID");
            return finalStringBuilder.ToString();
        }

        /// <summary>
        /// Runs the GetDocumentsSQL query between the criteria's pre and post statements and
        /// returns the results as a DataSet. Parameters are gathered from the criteria into
        /// DynamicParameters, then copied one by one onto the SqlCommand according to their value
        /// type, because SqlDataAdapter runs the command without Dapper.
        /// </summary>
        public DataSet GetDocuments(DocumentFilter documentFilter,string sqlconn)
        {
            var dp = new DynamicParameters();
            var preStatements = new StringBuilder();
            var postStatements = new StringBuilder();
            var statement = string.Empty;

            // Pre statements, parameters and post statements come from every criterion,
            // document-level or not, in list order.
            foreach (var searchCriteria in documentFilter.DocumentSearchCriterias)
            {
                statement = searchCriteria.PreStatement();
                if (!string.IsNullOrEmpty(statement))
                {
                    preStatements.AppendLine(statement);
                }
                searchCriteria.BuildParameters(dp);
                statement = searchCriteria.PostStatement();
                if (!string.IsNullOrEmpty(statement))
                {
                    postStatements.AppendLine(statement);
                }
            }
            var dataSet = new DataSet();
            using (var conn = new SqlConnection(sqlconn))
            {
                // Concatenating the StringBuilders uses their text, so the batch reads: pre
                // statements, cr, the paged query, cr, post statements.
                var sqlQuery = preStatements + cr + GetDocumentsSQL(documentFilter) + cr + postStatements;
                using (var sqlCommand = new SqlCommand(sqlQuery, conn))
                {
                    SqlMapper.IParameterLookup lookup = dp;
                    var parameters = dp.ParameterNames;
                    foreach (var key in parameters)
                    {
                        var value = lookup[key];
                        // int and long values are sent as SqlDbType.Int, strings as VarChar, and
                        // DateTime and decimal keep matching SQL types. int[] and long[] values
                        // are sent as VarChar holding the array's ToString() text.
                        if (value.GetType() == typeof(int) || value.GetType() == typeof(long))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.Int);
                            sqlCommand.Parameters[key].Value = value;
                        }
                        else if (value.GetType() == typeof(int[]))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.VarChar);
                            sqlCommand.Parameters[key].Value = value.ToString();
                        }
                        else if (value.GetType() == typeof(long[]))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.VarChar);
                            sqlCommand.Parameters[key].Value = value.ToString();
                        }
                        else if (value.GetType() == typeof(string))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.VarChar);
                            sqlCommand.Parameters[key].Value = value;
                        }
                        else if (value.GetType() == typeof(DateTime))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.DateTime);
                            sqlCommand.Parameters[key].Value = value;
                        }
                        else if (value.GetType() == typeof(decimal))
                        {
                            sqlCommand.Parameters.Add(key, SqlDbType.Decimal);
                            sqlCommand.Parameters[key].Value = value;
                        }
                        sqlCommand.Parameters[key].Direction = ParameterDirection.Input;

                        // Writes each parameter name and its value to the trace listeners.
                        Trace.WriteLine(key + "[" + value + "]");
                    }
                    // The connection is opened explicitly here. SqlDataAdapter.Fill would
                    // otherwise open and close it by itself.
                    sqlCommand.Connection.Open();
                    using (var dataAdapter = new SqlDataAdapter(sqlCommand))
                    {
                        // Fill adds one table per result set. If a pre statement returns rows, its
                        // table comes first, and the paged rows are no longer in table 0.
                        dataAdapter.Fill(dataSet);
                    }

                    // DateTime columns of the first table are set to Unspecified, so their values
                    // carry no time-zone offset when the DataSet is serialized.
                    if (dataSet.Tables.Count > 0)
                    {
                        dataSet.Tables[0].Columns.Cast<DataColumn>()
                            .Where(x => x.DataType == typeof(DateTime))
                            .ToList()
                            .ForEach(action => action.DateTimeMode = DataSetDateTime.Unspecified);
                    }
                }
            }

            return dataSet;
        }

        /// <summary>
        /// Builds the same batch as GetDocuments, but runs it through Dapper with the
        /// DynamicParameters directly. The filter object is changed in place and returned.
        /// </summary>
        public DocumentFilter FindDocuments(DocumentFilter documentFilter, string sqlconn)
        {
            var dp = new DynamicParameters();
            var preStatements = new StringBuilder();
            var postStatements = new StringBuilder();
            var statement = string.Empty;

            foreach (var searchCriteria in documentFilter.DocumentSearchCriterias)
            {
                statement = searchCriteria.PreStatement();
                if (!string.IsNullOrEmpty(statement))
                {
                    preStatements.AppendLine(statement);
                }
                searchCriteria.BuildParameters(dp);
                statement = searchCriteria.PostStatement();
                if (!string.IsNullOrEmpty(statement))
                {
                    postStatements.AppendLine(statement);
                }
            }

            var sqlQuery = preStatements + cr + GetDocumentsSQL(documentFilter) + cr + postStatements;

            using (var conn = new SqlConnection(sqlconn))
            {
                // Query<int> maps the first column of each row, which is DocumentRange.DocumentID.
                // MultiIDs therefore receives the matching IDs in RowID order, limited to the
                // requested range, and its previous contents are replaced.
                documentFilter.MultiIDs =
                    conn.Query<int>(sqlQuery, dp).ToList();
            }
            return documentFilter;
        }

        public List<Document> GetDocuments2(DocumentFilter documentFilter,string sqlconn)
        {
            using (var conn = new SqlConnection(sqlconn))
            {
                var searchList = new DynamicParameters();
                var resultList = documentFilter.MultiIDs.Take(1000);
                searchList.Add("@resultList", resultList);
                var sqlQuery = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocumentID in @resultList";
                return conn.Query<Document>(sqlQuery,searchList).ToList();
            }
        }


        /// <summary>
        /// Lists every document with this FileID, whatever its status, using only Document columns,
        /// so notes, full text and user names stay unfilled.
        /// </summary>
        public List<Document> GetDocumentsForFile(long fileID,string sqlconn)
        {

            sql = "SELECT " + SelectStringLimited() + " " + FromString() + " WHERE D.FileID = @fileID";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new {fileID = fileID}).ToList();
            }

        }

        /// <summary>
        /// Returns every document under the sub-divider with the expanded columns. Full text
        /// arrives through the DFT join in JoinString.
        /// </summary>
        public List<Document> GetSubDividerDocuments(long subDividerID, bool prefetchFullText,string sqlconn)
        {

            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() +
                  " WHERE D.SubDividerID = @subDividerID";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new {subDividerID = subDividerID}).ToList();
            }
        }

        /// <summary>
        /// Reads statusString left by the last GetDocument call, not anything passed in. IDs are
        /// written into the SQL text, so [3,7] gives IN (3,7).
        /// </summary>
        public List<Document> GetDocumentsByIDsAndStatus(List<int> multiIDs,string sqlconn)
        {
            string ids = string.Join(",", multiIDs.ToArray());
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() +
                  " WHERE D.DocumentID IN (" + ids + ") AND D.Status IN (" + statusString + ")";
            if (test) return null; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql).ToList();
            }
        }
        /// <summary>
        /// Uses the same inline IN list without a status filter and sorts by DocumentID. An ID
        /// repeated in the list still returns its row once.
        /// </summary>
        public List<Document> GetDocumentsByIDs(List<int> multiIDs,string sqlconn)
        {
            string ids = string.Join(",", multiIDs.ToArray());
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() +
                  " WHERE D.DocumentID IN (" + ids + ") ORDER BY D.DocumentID";
            if (test) return null; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql).ToList();
            }
        }

        /// <summary>
        /// The fixed DocSetRole and FileID conditions are followed by whereClause, which holds
        /// whatever earlier GetDocument calls on this instance appended. Each fragment there begins
        /// with AND, so it joins onto the fixed conditions.
        /// </summary>
        public List<Document> GetDocumentsByDocSetRole(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() +
                  " WHERE D.DocSetRole IN (0,1,2) AND D.FileID = 0 " + whereClause;
            if (test) return null; //DEBUG ONLY

            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new {}).ToList();
            }
        }

        /// <summary>
        /// Returns members of one document set with roles 1 to 3 whose status is in statusString.
        /// The GUID is bound as a parameter.
        /// </summary>
        public List<Document> GetDocumentsByDocSetGUIDAndDocSetRole(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocSetGUID = @DocSetGUID AND D.DocSetRole in (1,2,3) AND D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using(var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { DocSetGUID = documentFilter.DocSetGUID }).ToList();
            }
        }

        /// <summary>
        /// Same set lookup limited to roles 2 and 3, with no status filter.
        /// </summary>
        public List<Document> GetDocumentsByDocSetGUID(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocSetGUID = @DocSetGUID AND D.DocSetRole IN (2,3)";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { DocSetGUID = documentFilter.DocSetGUID }).ToList();
            }
        }

        public List<Document> GetDocumentsByProjectIDAndLockedUserID(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.ProjectID = @ProjectID AND D.LockedByUserID = @LockedByUserID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { ProjectID = documentFilter.ProjectID, LockedByUserID = documentFilter.LockedBy }).ToList();
            }
        }

        /// <summary>
        /// Same lock lookup across all projects.
        /// </summary>
        public List<Document> GetDocumentsByLockedUserID(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.LockedByUserID = @LockedByUserID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { LockedByUserID = documentFilter.LockedBy }).ToList();
            }
        }

        /// <summary>
        /// Lists documents whose RevDocumentID equals the filter's RevDocumentID. This is the same
        /// link DeleteDocument uses to pass a new status on to related rows.
        /// </summary>
        public List<Document> GetDocumentsByDocumentRevisionID(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.RevDocumentID = @DocumentRevID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { DocumentRevID = documentFilter.RevDocumentID }).ToList();
            }

        }

        /// <summary>
        /// Returns every document that shares the filter's DocPtr value.
        /// </summary>
        public List<Document> GetDocumentsByDocPtr(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.DocPtr = @DocPtr ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { DocPtr = documentFilter.DocPtr }).ToList();
            }

        }

        /// <summary>
        /// Single-user lookup with the ID bound as a parameter. The list versions below write their
        /// IDs into the text instead.
        /// </summary>
        public List<Document> GetDocumentsByUserFiled(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.UserFiled = @UserFiled ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { UserFiled = documentFilter.UserFiled }).ToList();
            }

        }

        public List<Document> GetDocumentsByUserCreated(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.UserCreated = @UserCreated ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { UserCreated = documentFilter.UserCreated }).ToList();
            }

        }

        /// <summary>
        /// The status is a literal in the SQL text; statusString and the filter's values are not
        /// consulted.
        /// </summary>
        public List<Document> GetDocumentsRecycled(DocumentFilter documentFilter,string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.Status = 7 ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { }).ToList();
            }
        }

        /// <summary>
        /// User IDs are joined into the IN list text, so [2,9] gives IN (2,9).
        /// </summary>
        public List<Document> GetDocumentsByListOfUserFiled(DocumentFilter documentFilter,string sqlconn)
        {
            sql = string.Format("SELECT {0} {1} {2} WHERE D.UserFiled IN ({3}) ", SelectStringExpanded(), FromString(), JoinString(), string.Join(",", documentFilter.MultiUserFiledIDs));
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { UserCreated = documentFilter.UserCreated }).ToList();
            }

        }

        public List<Document> GetDocumentsByListOfUserCreated(DocumentFilter documentFilter, string sqlconn)
        {
            sql = string.Format("SELECT {0} {1} {2} WHERE D.UserCreated IN ({3}) ", SelectStringExpanded(), FromString(), JoinString(), string.Join(",", documentFilter.MultiUserCreatedIDs));
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { UserCreated = documentFilter.UserCreated }).ToList();
            }

        }

        /// <summary>
        /// This method and the next differ only in whether statusString narrows the result. The
        /// status variant depends on an earlier GetDocument call.
        /// </summary>
        public List<Document> GetDocumentsByProjectIDAndStatus(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.ProjectID = @ProjectID AND D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { ProjectID = documentFilter.ProjectID }).ToList();
            }
        }

        public List<Document> GetDocumentsByProjectID(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.ProjectID = @ProjectID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { ProjectID = documentFilter.ProjectID }).ToList();
            }
        }

        /// <summary>
        /// Status 500 is written into the text; only RelProjectID comes from the filter.
        /// </summary>
        public List<Document> GetDocumentsByRelProjectAndStatusQueued(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.RelProjectID = @RelProjectID AND D.Status = 500 ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { RelProjectID = documentFilter.RelProjectID }).ToList();
            }

        }

        /// <summary>
        /// Narrows by statusString from the last GetDocument call.
        /// </summary>
        public List<Document> GetDocumentsByRelProjectIDAndStatus(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.RelProjectID = @RelProjectID AND D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { RelProjectID = documentFilter.RelProjectID }).ToList();
            }
        }

        public List<Document> GetDocumentsByRelProjectID(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.RelProjectID = @RelProjectID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { RelProjectID = documentFilter.RelProjectID }).ToList();
            }
        }

        /// <summary>
        /// Narrows by statusString from the last GetDocument call; the next method returns every
        /// status.
        /// </summary>
        public List<Document> GetDocumentsByArchiveIDAndStatus(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.ArchiveID = @ArchiveID AND D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { ArchiveID = documentFilter.ArchiveID }).ToList();
            }
        }

        public List<Document> GetDocumentsByArchiveID(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.ArchiveID = @ArchiveID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { ArchiveID = documentFilter.ArchiveID }).ToList();
            }
        }
        
        /// <summary>
        /// Filters on statusString alone, so the result spans all projects, files and archives.
        /// </summary>
        public List<Document> GetDocumentsByStatusNotUnknown(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { }).ToList();
            }
        }

        public List<Document> GetDocumentsByFileIDAndNotRoutedBy(DocumentFilter documentFilter, string sqlconn)
        {

            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.FileID = @FileID AND D.DocumentID NOT IN \r\n                            (\r\n                                Select DR.DocumentID From DocumentRoute DR\r\n                                Where DR.RouteID = @NotRoutedBy OR DR.RouteID IN (Select PublishedRouteID From ProcessRouteRevision Where RouteID = @NotRoutedBy)\r\n                            )";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { FileID = documentFilter.FileID, NotRoutedBy = documentFilter.NotRoutedBy }).ToList();
            }

        }

        /// <summary>
        /// IsNull turns a missing EformID into 0 before the comparison. With WithoutEFormID 5,
        /// documents whose EformID is NULL, 0 or 8 are returned and those with 5 are not.
        /// </summary>
        public List<Document> GetDocumentsByFileIDAndWithoutEformID(DocumentFilter documentFilter, string sqlconn)
        {

            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.FileID = @FileID AND IsNull(D.EformID,0) <> @WithoutEFormID ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { FileID = documentFilter.FileID, WithoutEFormID = documentFilter.WithoutEFormID }).ToList();
            }
        }

        /// <summary>
        /// Uses the limited column list without joins, plus statusString from the last GetDocument
        /// call.
        /// </summary>
        public List<Document> GetDocumentsByFileIDAndStatus(DocumentFilter documentFilter, string sqlconn)
        {
            sql = "SELECT " + SelectStringLimited() + " " + FromString() + " WHERE D.FileID = @FileID AND D.Status IN (" + statusString + ") ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { FileID = documentFilter.FileID }).ToList();
            }

        }
        /// <summary>
        /// Matches the same 'MSHEET' extension that SetWhereClause uses for IsMasterSheet.
        /// </summary>
        public List<Document> GetDocumentsByFileIDAndMasterSheet(DocumentFilter documentFilter, string sqlconn)
        {

            sql = "SELECT " + SelectStringExpanded() + " " + FromString() + " " + JoinString() + " WHERE D.FileID = @FileID AND D.Extension = 'MSHEET' ";
            if (test) return null; //DEBUG ONLY
            using (var connection = new SqlConnection(sqlconn))
            {
                return connection.Query<Document>(sql, new { FileID = documentFilter.FileID }).ToList();
            }
        }
        #endregion

    }
}
