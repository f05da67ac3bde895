' Part of a SQL Server data class that stores error-log entries, builds encrypted license
' summaries, reads and ends user sessions, keeps the DevKeys table in step with a supplied list,
' and lists, saves and deletes file-copy relationships together with their matches and mappings.
' Most methods build a SqlCommand on the shared MDataConn connection, bind named inputs, and run
' either a stored procedure or inline SQL; SyncDevKeys instead opens its own connections from
' MConnection. Failures are wrapped in FBException with an operation-specific error code, and the
' delete methods also hand that wrapped exception to WriteLog before rethrowing it. Save methods
' use an ID of 0 to mean a new row and copy the ID the procedure returns back onto the caller's
' object.
#Region " Imports "

Imports System.Data.SqlClient
Imports JalneVan.DocumentManager
Imports Core.Models.Extensions
Imports JalneVan.Modules.Core.Extensions
Imports JalneVan.Data.StoredProcedures.Extensions
Imports JalneVan.Data.Models.Extensions
Imports JalneVan.Modules.Core.Utility
Imports JalneVan.Data

#End Region

Namespace Data

    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements Runtime.Serialization.ISerializable, Interfaces.iGetAppliedGroup


#Region " Class Level Variables "

#End Region

#Region " Class SessionHolder "

        Partial Public Class SessionHolder
            ''' <summary>
            ''' Sessions_GetAll fills one instance per row from the SessionID, UserName and
            ''' LoginTime columns.
            ''' </summary>
            Public Property SessionId As Long
            Public Property UserName As String
            Public Property LoginTime As Date
        End Class

#End Region

#Region " Public Methods "


#Region " Log Objects "

        ''' <summary>
        ''' Sends each ErrorLogEntry field as a typed input to FB_ErrorLog_Save; no output parameter
        ''' or result set is read, so the stored row's ID is not known here.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ErrorLogEntry(entry As ErrorLogEntry) As Long
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_ErrorLog_Save"

                ' The log time is taken from this machine's clock at the moment of saving, not
                ' from any time carried on the entry, so a delayed save records the later time.
                cmd.Parameters.Add("log_date", SqlDbType.DateTime)
                cmd.Parameters("log_date").Direction = ParameterDirection.Input
                cmd.Parameters("log_date").Value = Date.Now

                ' For VarChar parameters with a declared size, SqlClient sends at most that many
                ' characters, so longer thread, logger or message text is cut to the limit rather
                ' than rejected.
                cmd.Parameters.Add("thread", SqlDbType.VarChar, 255)
                cmd.Parameters("thread").Direction = ParameterDirection.Input
                cmd.Parameters("thread").Value = entry.Thread

                cmd.Parameters.Add("log_level", SqlDbType.VarChar, 50)
                cmd.Parameters("log_level").Direction = ParameterDirection.Input
                cmd.Parameters("log_level").Value = entry.LogLevel

                cmd.Parameters.Add("logger", SqlDbType.VarChar, 255)
                cmd.Parameters("logger").Direction = ParameterDirection.Input
                cmd.Parameters("logger").Value = entry.Logger

                cmd.Parameters.Add("ErrorNumber", SqlDbType.Int)
                cmd.Parameters("ErrorNumber").Direction = ParameterDirection.Input
                cmd.Parameters("ErrorNumber").Value = entry.ErrorNumber

                cmd.Parameters.Add("message", SqlDbType.VarChar, 4000)
                cmd.Parameters("message").Direction = ParameterDirection.Input
                cmd.Parameters("message").Value = entry.Message

                cmd.Parameters.Add("exception", SqlDbType.VarChar, 2000)
                cmd.Parameters("exception").Direction = ParameterDirection.Input
                cmd.Parameters("exception").Value = entry.Exception

                ' No size is given here, so SqlClient sizes the parameter from the actual stack
                ' trace string instead of cutting it.
                cmd.Parameters.Add("StackTrace", SqlDbType.VarChar)
                cmd.Parameters("StackTrace").Direction = ParameterDirection.Input
                cmd.Parameters("StackTrace").Value = entry.StackTrace

                cmd.Parameters.Add("UserID", SqlDbType.Int)
                cmd.Parameters("UserID").Direction = ParameterDirection.Input
                cmd.Parameters("UserID").Value = entry.UserID

                cmd.Parameters.Add("UserName", SqlDbType.VarChar, 255)
                cmd.Parameters("UserName").Direction = ParameterDirection.Input
                cmd.Parameters("UserName").Value = entry.UserName

                cmd.Parameters.Add("ErrorID", SqlDbType.VarChar, 50)
                cmd.Parameters("ErrorID").Direction = ParameterDirection.Input
                cmd.Parameters("ErrorID").Value = entry.ErrorID

                cmd.Parameters.Add("MachineName", SqlDbType.VarChar, 255)
                cmd.Parameters("MachineName").Direction = ParameterDirection.Input
                cmd.Parameters("MachineName").Value = entry.MachineName

                cmd.Parameters.Add("SessionGUID", SqlDbType.VarChar, 255)
                cmd.Parameters("SessionGUID").Direction = ParameterDirection.Input
                cmd.Parameters("SessionGUID").Value = entry.SessionGuid

                ' No result is read; only the procedure's side effect is used.
                cmd.ExecuteNonQuery()
            End Using

            ' Always 0 whatever the procedure did; the Long result of the overridden signature
            ' carries no row ID for log entries.
            Return 0
        End Function

#End Region

#Region " License "

        ''' <summary>
        ''' Builds a space-separated list of key=value pairs (database, instance, counts of files,
        ''' documents, users, groups, projects, errors and file tracking, connection, machine and
        ''' install path), then encrypts it with TripleDES and returns Base64 text.
        ''' </summary>
        Public Overrides Function LicenseSummary() As String
            Dim strSummary As String
            Try
                ' The connection is only constructed and never opened; Database and DataSource are
                ' read from the parsed connection string. For example "Data Source=srv1;Initial
                ' Catalog=docs" yields "Database=DOCS InstanceName=SRV1".
                Using cnLicence As New SqlConnection(Connection)
                    strSummary = "Database=" & cnLicence.Database.ToUpper() &
                                " InstanceName=" & cnLicence.DataSource.ToUpper()
                    ' Each count comes from a separate helper call, so a failure in any one of
                    ' them sends control to the Catch and discards every pair built so far.
                    strSummary &= " FileCount=" & GetFilesCount() &
                                  " DocCount=" & GetDocsCount()
                    strSummary &= " UserCount=" & GetUsersCount() &
                                  " GroupCount=" & GetGroupsCount()
                    strSummary &= " ProjectCount=" & GetProjectsCount() &
                                  " ErrorCount=" & GetErrorsCount()
                    ' The connection string and machine name are URL-encoded, so any spaces or '='
                    ' signs they hold are escaped and do not read as separators in this
                    ' space-separated key=value list.
                    strSummary &= " Connection=" & System.Web.HttpUtility.UrlEncode(Connection)
                    strSummary &= " MachineName=" & System.Web.HttpUtility.UrlEncode(Environment.MachineName)
                    strSummary &= " FileTrackingCount=" & GetFileTrackingCount()
                    ' HttpContext.Current is Nothing outside a web request, so InstallPath is
                    ' added only when this runs inside one.
                    If Not System.Web.HttpContext.Current Is Nothing Then
                        strSummary &= " InstallPath=" & System.Web.HttpUtility.UrlEncode(System.Web.HttpContext.Current.Server.MapPath("/"))
                    End If
                End Using

            Catch ex As Exception
                ' On any failure the whole summary becomes the error text, which is still
                ' encrypted and returned like a normal summary, so the caller only sees the
                ' difference after decrypting.
                strSummary = "There was an error retrieving the license info :" & ex.Message
            End Try

            'Encode the summary and return it.
            Dim des As New Encryption.TripleDES
            ' Whatever decrypts this output must use this same IV and key; LicenseSummarySmall
            ' uses the same pair, so one decoder reads both results.
            des.IV = "LICENSE_IV_PLACEHOLDER"
            des.Key = "LICENSE_KEY_PLACEHOLDER"
            ' EncryptString gives bytes, and Base64 turns them into plain text that can be passed
            ' around as a string.
            Return System.Convert.ToBase64String(des.EncryptString(strSummary))
        End Function

        ''' <summary>
        ''' Reduced form of LicenseSummary holding only the database and instance names, read from
        ''' the connection string without opening the connection or running any count queries.
        ''' </summary>
        Public Overrides Function LicenseSummarySmall() As String
            Dim strSummary As String
            Try
                Using cnLicence As New SqlConnection(Connection)
                    cnLicence.ConnectionString = Connection
                    strSummary = "Database=" & cnLicence.Database.ToUpper() &
                                " InstanceName=" & cnLicence.DataSource.ToUpper()
                End Using

            Catch ex As Exception
                ' As in LicenseSummary, the error text replaces the summary and is encrypted the
                ' same way rather than thrown.
                strSummary = "There was an error retrieving the license info: " & ex.Message
            End Try

            'Encode the summary and return it.
            Dim des As New Encryption.TripleDES
            des.IV = "LICENSE_IV_PLACEHOLDER"
            des.Key = "LICENSE_KEY_PLACEHOLDER"
            Return System.Convert.ToBase64String(des.EncryptString(strSummary))
        End Function

#End Region

#Region " Sessions "

        ''' <summary>
        ''' Returns True only when a session with this FBGUID belongs to a user with Admin=1, is not
        ''' logged out, has Activity other than 'OM', and started within the last hour by the
        ''' database clock; at 14:30 server time a login at 13:30 or later qualifies and one at
        ''' 13:29 does not.
        ''' </summary>
        Public Function Sessions_VerifyAdminGUID(fbguid As String) As Boolean
            Using cmd As New SqlCommand()

                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "SELECT U.UserID FROM [Sessions] S INNER JOIN Users U ON S.UserID=U.UserID AND U.Admin=1 AND S.FBGUID=@FBGUID AND Logout=0 AND LoginTime>=DATEADD(HOUR,-1,GETDATE()) AND Activity<>'OM'"
                ' A Nothing GUID is replaced with an empty string so the parameter always carries
                ' a value when the query is sent.
                cmd.Parameters.AddWithValue("@FBGUID", If(fbguid, String.Empty))
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        ' Only the first row is checked; any returned row with a non-null UserID
                        ' is enough to confirm admin access.
                        If dr.HasRows Then
                            dr.Read()
                            If Not IsDBNull(dr.Item("UserID")) Then
                                Return True
                            End If
                        End If
                        Return False
                    End Using
                Catch ex As Exception
                    ' Any database or read error is wrapped with the admin-verification error code
                    ' instead of returning False, so callers must handle the exception separately
                    ' from a failed check.
                    Throw New FBException(FBEnumerations.ErrorCodes.Sessions_VerifyAdminGUID_Error, ex)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Lists active sessions with the same rules as Sessions_VerifyAdminGUID (not logged out,
        ''' logged in within the last hour by the database clock, Activity not 'OM') but for all
        ''' users and without the admin filter; returns an empty list when none match.
        ''' </summary>
        Public Function Sessions_GetAll() As List(Of SessionHolder)
            Dim UserSessions As New List(Of SessionHolder)
            Using cmd As New SqlCommand()

                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.Text
                ' String.Format has no placeholders here, so the SQL text is used exactly as
                ' written.
                cmd.CommandText = String.Format("SELECT S.SessionID, U.UserName, S.LoginTime FROM [Sessions] S INNER JOIN [Users] U ON S.UserID=U.UserID AND Logout=0 AND LoginTime>=DATEADD(HOUR,-1,GETDATE()) AND Activity<>'OM'")
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.HasRows Then
                            While dr.Read()
                                ' Rows with a NULL SessionID are skipped; a NULL UserName or
                                ' LoginTime on a kept row fails its cast, and that error surfaces
                                ' as the wrapped FBException below.
                                If Not IsDBNull(dr.Item("SessionID")) Then
                                    Dim SessionHolder As New SessionHolder()
                                    SessionHolder.SessionId = CType(dr.Item("SessionID"), Long)
                                    SessionHolder.UserName = CType(dr.Item("UserName"), String)
                                    SessionHolder.LoginTime = CType(dr.Item("LoginTime"), Date)
                                    UserSessions.Add(SessionHolder)
                                End If
                            End While
                        End If
                    End Using

                    ' The list is built fully before it is returned, so a failure on a later row
                    ' returns nothing, not a partial list.
                    Return UserSessions
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error, ex)

                End Try
            End Using
        End Function

        ''' <summary>
        ''' Marks one session as logged out by setting LogOut=1; the affected-row count is ignored,
        ''' so True is returned even when no session has that ID.
        ''' </summary>
        Public Function Sessions_EndSession(sessionId As Long) As Boolean
            Using cmd As New SqlCommand()

                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.Text
                ' sessionId is a Long, so only its decimal digits go into the statement; an ID of
                ' 42 gives "UPDATE [Sessions] SET LogOut=1 WHERE SessionID=42".
                cmd.CommandText = String.Format("UPDATE [Sessions] SET LogOut=1 WHERE SessionID=" & sessionId)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error, ex)
                End Try
                Return True
            End Using
        End Function

        ''' <summary>
        ''' Returns True when the session found for this FBGUID has LogOut equal to "1", and False
        ''' when it does not, when no row matches, or when LogOut is NULL.
        ''' </summary>
        Public Function GetSessionState(fbguid As String) As Boolean
            Dim state As Boolean
            ' The command is not in a Using block; the outer Finally disposes it on both the
            ' normal return and the rethrow path.
            Dim cmd As New SqlCommand()

            Try
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "SELECT LogOut FROM [Sessions] where FBGUID=@FBGUID"
                cmd.Parameters.AddWithValue("@FBGUID", If(fbguid, String.Empty))
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.HasRows Then
                            ' Every matching row is read and each non-null LogOut overwrites
                            ' state, so if several rows share the GUID the last one read decides
                            ' the result.
                            While dr.Read()
                                If Not IsDBNull(dr.Item("LogOut")) Then
                                    ' The reader value is an Object compared with the string "1"
                                    ' using Visual Basic's loose comparison, so the column's
                                    ' stored value is converted before comparing.
                                    If dr.Item("LogOut") = "1" Then
                                        state = True
                                    Else
                                        state = False
                                    End If
                                End If

                            End While
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error, ex)
                End Try
                Return state
            Finally
                cmd.Dispose()
            End Try
        End Function

#End Region

#Region " DevKeys "

        ''' <summary>
        ''' Makes DevKeys hold exactly the supplied keys: missing keys are inserted, rows for keys
        ''' not in the list are deleted, and keys already present keep their stored Monitor and
        ''' Required values because the insert is skipped for them.
        ''' </summary>
        Public Sub SyncDevKeys(devKeys As List(Of DevKey))
            Using Conn As New SqlConnection(MConnection)
                ' A Nothing or empty list clears the whole table and returns before the insert and
                ' delete steps, which need at least one key to build a valid NOT IN list.
                If IsNothing(devKeys) OrElse Not devKeys.Any() Then
                    Dim sql As String = "DELETE FROM DevKeys"

                    Using command As SqlCommand = New SqlCommand(sql, Conn)
                        ' The connection is opened and closed around each command, so each
                        ' statement runs and commits on its own.
                        Conn.Open()
                        command.ExecuteNonQuery()
                        Conn.Close()
                    End Using

                    Return
                End If

                Dim keyParams As List(Of String) = New List(Of String)

                For Each devKey In devKeys
                    ' Monitor and Required are written into the SQL as the literals 1 or 0 while
                    ' the key itself is a parameter; a key with Monitor True and Required False
                    ' gives "VALUES (@Key, 1, 0)".
                    Dim sql As String = "IF NOT EXISTS (SELECT DevKeyId FROM DevKeys WHERE [Key] = @Key) BEGIN " +
                        "   INSERT INTO DevKeys ([KEY], Monitor, Required) VALUES (@Key, " + If(devKey.Monitor, 1, 0).ToString() + ", " + If(devKey.Required, 1, 0).ToString() + ") " +
                        "END"

                    Using command As SqlCommand = New SqlCommand(sql, Conn)
                        command.Parameters.AddWithValue("@Key", devKey.Key.ToString())
                        Conn.Open()
                        command.ExecuteNonQuery()
                        Conn.Close()
                    End Using

                    ' Every supplied key is collected, including ones that already existed, so the
                    ' later delete keeps them all; a duplicate key is inserted once and just
                    ' appears twice in the NOT IN list.
                    keyParams.Add(devKey.Key.ToString())
                Next

                ' Gives each key its own parameter name; three keys produce "@Key0,@Key1,@Key2"
                ' and the statement "DELETE FROM DevKeys WHERE [KEY] NOT IN (@Key0,@Key1,@Key2)".
                Dim keyNames As New List(Of String)
                For i As Integer = 0 To keyParams.Count - 1
                    keyNames.Add("@Key" & i)
                Next

                Dim delsql As String = "DELETE FROM DevKeys WHERE [KEY] NOT IN (" & String.Join(",", keyNames.ToArray()) & ")"

                ' SQL Server accepts at most 2100 parameters per command, which bounds how many
                ' keys this single delete can carry.
                Using command As SqlCommand = New SqlCommand(delsql, Conn)
                    For i As Integer = 0 To keyParams.Count - 1
                        command.Parameters.AddWithValue(keyNames(i), keyParams(i))
                    Next
                    Conn.Open()
                    command.ExecuteNonQuery()
                    Conn.Close()
                End Using
            End Using
        End Sub

#End Region

#End Region

#Region " FileCopy Relationship "

        ''' <summary>
        ''' Sends the collection's filter to FB_FileCopyRelationship_List: an ID, name and project
        ''' to match, a page given by RangeBegin and RangeLength, and a sort string, then hands the
        ''' command to FillDataSet_Int.
        ''' </summary>
        Public Overrides Function GetCollection_FileCopyRelationship(fileCopyRelations As FileCopyRelationshipCollection) As DataSet
            Using cmd As New SqlCommand()
                ' No CommandTimeout is set in the list and delete methods here, so SqlCommand's
                ' default of 30 seconds applies instead of MCommandTimeout.
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationship_List"

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelations.Filter.FileCopyRelationshipID

                cmd.Parameters.Add("Name", SqlDbType.Text)
                cmd.Parameters("Name").Direction = ParameterDirection.Input
                cmd.Parameters("Name").Value = fileCopyRelations.Filter.Name

                cmd.Parameters.Add("ProjectID", SqlDbType.Int)
                cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                cmd.Parameters("ProjectID").Value = fileCopyRelations.Filter.ProjectID

                cmd.Parameters.Add("RangeBegin", SqlDbType.Int)
                cmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
                cmd.Parameters("RangeBegin").Value = fileCopyRelations.Filter.RangeBegin

                cmd.Parameters.Add("RangeLength", SqlDbType.Int)
                cmd.Parameters("RangeLength").Direction = ParameterDirection.Input
                cmd.Parameters("RangeLength").Value = fileCopyRelations.Filter.RangeLength

                cmd.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
                cmd.Parameters("Sort").Direction = ParameterDirection.Input
                cmd.Parameters("Sort").Value = fileCopyRelations.Filter.Sort

                ' The table name "FileCopyRelations", the code and the resource message are passed
                ' to FillDataSet_Int, which runs the command and builds the DataSet.
                Return FillDataSet_Int(cmd,
                                    fileCopyRelations.Filter,
                                  "FileCopyRelations",
                                  105024,
                                  My.Resources.ErrorMsgs_SQL.Populating_FileCopyRelations)
            End Using
        End Function


        ''' <summary>
        ''' Deletes one relationship by its ID only; True is returned on success and any failure
        ''' throws, so this method never returns False.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_FileCopyRelationship(FileCopyRelationship As FileCopyRelationship) As Boolean
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationship_Delete"

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = FileCopyRelationship.FileCopyRelationshipID

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' The same delete error code is used by the relationship, match and mapping
                    ' deletes, and the wrapped exception is logged before it is rethrown.
                    Dim cEx = New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Delete_Custom_Error, ex)
                    WriteLog(cEx)
                    Throw cEx
                End Try

                Return True
            End Using
        End Function

        ''' <summary>
        ''' Inserts or updates a relationship through FB_FileCopyRelationship_Save and returns its
        ''' ID; an ID of 0 means a new row, and the new ID is written back onto the passed object.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileCopyRelationship(fileCopyRelationship As FileCopyRelationship) As Long
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationship_Save"

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelationship.FileCopyRelationshipID

                cmd.Parameters.Add("ProjectID", SqlDbType.Int)
                cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                cmd.Parameters("ProjectID").Value = fileCopyRelationship.ProjectID

                cmd.Parameters.Add("Name", SqlDbType.VarChar, 250)
                cmd.Parameters("Name").Direction = ParameterDirection.Input
                cmd.Parameters("Name").Value = fileCopyRelationship.Name

                cmd.Parameters.Add("MatchedProjectID", SqlDbType.Int)
                cmd.Parameters("MatchedProjectID").Direction = ParameterDirection.Input
                cmd.Parameters("MatchedProjectID").Value = fileCopyRelationship.MatchedProjectID

                cmd.Parameters.Add("CopyRelatedFiles", SqlDbType.Int)
                cmd.Parameters("CopyRelatedFiles").Direction = ParameterDirection.Input
                cmd.Parameters("CopyRelatedFiles").Value = fileCopyRelationship.CopyRelatedFiles

                cmd.Parameters.Add("RelationshipType", SqlDbType.Int)
                cmd.Parameters("RelationshipType").Direction = ParameterDirection.Input
                cmd.Parameters("RelationshipType").Value = fileCopyRelationship.RelationshipType

                ' Errors in running or reading are all wrapped with the save error code, including
                ' a missing result row when a new ID is expected.
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        ' Read's result is not checked; only the new-row case reads a column, so
                        ' for an existing ID any result set, even an empty one, is ignored.
                        dr.Read()

                        ' For a new relationship saved with ID 0 and the procedure returning 57,
                        ' the object's ID becomes 57 and 57 is returned; saving it again sends 57,
                        ' skips this step and returns 57.
                        If fileCopyRelationship.FileCopyRelationshipID = 0 Then
                            fileCopyRelationship.FileCopyRelationshipID = dr.Item("FileCopyRelationshipID")
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Save_Error, ex)
                End Try

                Return fileCopyRelationship.FileCopyRelationshipID
            End Using
        End Function

        ''' <summary>
        ''' Deletes one relationship match by its own ID, logging and rethrowing any failure under
        ''' the shared delete error code; returns True on success only.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMatch(FileCopyRelationshipMatch As FileCopyRelationshipMatch) As Boolean
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMatch_Delete"

                cmd.Parameters.Add("FileCopyRelationshipMatchID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMatchID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMatchID").Value = FileCopyRelationshipMatch.FileCopyRelationshipMatchID

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Dim cEx = New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Delete_Custom_Error, ex)
                    WriteLog(cEx)
                    Throw cEx
                End Try

                Return True
            End Using
        End Function

        ''' <summary>
        ''' Lists matches filtered by match ID and parent relationship ID, filling a table named
        ''' "FileCopyRelationshipMatch"; it passes the same code and message as the relationship
        ''' list, so failures in either list report alike.
        ''' </summary>
        Public Overrides Function GetCollection_FileCopyRelationshipMatch(fileCopyRelationshipMatch As FileCopyRelationshipMatchCollection) As DataSet
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMatch_List"

                cmd.Parameters.Add("FileCopyRelationshipMatchID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMatchID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMatchID").Value = fileCopyRelationshipMatch.Filter.FileCopyRelationshipMatchID

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelationshipMatch.Filter.FileCopyRelationshipID

                Return FillDataSet_Int(cmd,
                                    fileCopyRelationshipMatch.Filter,
                                  "FileCopyRelationshipMatch",
                                  105024,
                                  My.Resources.ErrorMsgs_SQL.Populating_FileCopyRelations)
            End Using
        End Function

        ''' <summary>
        ''' Saves a match linking a field of the parent project to a field of the matched project;
        ''' an ID of 0 inserts, and the ID from the procedure's first row is copied back onto the
        ''' object and returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMatch(fileCopyRelationshipMatch As FileCopyRelationshipMatch) As Long
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMatch_Save"

                cmd.Parameters.Add("FileCopyRelationshipMatchID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMatchID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMatchID").Value = fileCopyRelationshipMatch.FileCopyRelationshipMatchID

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelationshipMatch.FileCopyRelationshipID

                cmd.Parameters.Add("ParentProjectFieldID", SqlDbType.Int)
                cmd.Parameters("ParentProjectFieldID").Direction = ParameterDirection.Input
                cmd.Parameters("ParentProjectFieldID").Value = fileCopyRelationshipMatch.ParentProjectFieldID

                cmd.Parameters.Add("MatchedProjectFieldID", SqlDbType.Int)
                cmd.Parameters("MatchedProjectFieldID").Direction = ParameterDirection.Input
                cmd.Parameters("MatchedProjectFieldID").Value = fileCopyRelationshipMatch.MatchedProjectFieldID

                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        dr.Read()

                        ' An existing ID is kept as sent and returned unchanged, whatever the
                        ' procedure returns.
                        If fileCopyRelationshipMatch.FileCopyRelationshipMatchID = 0 Then
                            fileCopyRelationshipMatch.FileCopyRelationshipMatchID = dr.Item("FileCopyRelationshipMatchID")
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Save_Error, ex)
                End Try

                Return fileCopyRelationshipMatch.FileCopyRelationshipMatchID
            End Using
        End Function

        ''' <summary>
        ''' Deletes one relationship mapping by its own ID, logging and rethrowing any failure under
        ''' the shared delete error code; returns True on success only.
        ''' </summary>
        Public Overrides Function DeleteObjectItem_FileCopyRelationshipMapping(FileCopyRelationshipMapping As FileCopyRelationshipMapping) As Boolean
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMapping_Delete"

                cmd.Parameters.Add("FileCopyRelationshipMappingID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMappingID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMappingID").Value = FileCopyRelationshipMapping.FileCopyRelationshipMappingID

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Dim cEx = New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Delete_Custom_Error, ex)
                    WriteLog(cEx)
                    Throw cEx
                End Try

                Return True
            End Using
        End Function

        ''' <summary>
        ''' Lists mappings filtered by mapping ID and parent relationship ID into a table named
        ''' "FileCopyRelationshipMapping", with the same code and message as the other two list
        ''' methods.
        ''' </summary>
        Public Overrides Function GetCollection_FileCopyRelationshipMapping(fileCopyRelationshipMapping As FileCopyRelationshipMappingCollection) As DataSet
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMapping_List"

                cmd.Parameters.Add("FileCopyRelationshipMappingID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMappingID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMappingID").Value = fileCopyRelationshipMapping.Filter.FileCopyRelationshipMappingID

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelationshipMapping.Filter.FileCopyRelationshipID

                Return FillDataSet_Int(cmd,
                                    fileCopyRelationshipMapping.Filter,
                                  "FileCopyRelationshipMapping",
                                  105024,
                                  My.Resources.ErrorMsgs_SQL.Populating_FileCopyRelations)
            End Using
        End Function

        ''' <summary>
        ''' Like the match save, with an added ParentRelatedProjectID input; an ID of 0 inserts and
        ''' the procedure's returned ID is written back onto the object and returned.
        ''' </summary>
        Public Overrides Function SaveObjectItem_FileCopyRelationshipMapping(
                fileCopyRelationshipMapping As FileCopyRelationshipMapping) As Long
            Using cmd As New SqlCommand()
                cmd.Connection = MDataConn
                cmd.CommandTimeout = MCommandTimeout
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "FB_FileCopyRelationshipMapping_Save"

                cmd.Parameters.Add("FileCopyRelationshipMappingID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipMappingID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipMappingID").Value = fileCopyRelationshipMapping.FileCopyRelationshipMappingID

                cmd.Parameters.Add("FileCopyRelationshipID", SqlDbType.Int)
                cmd.Parameters("FileCopyRelationshipID").Direction = ParameterDirection.Input
                cmd.Parameters("FileCopyRelationshipID").Value = fileCopyRelationshipMapping.FileCopyRelationshipID

                cmd.Parameters.Add("ParentProjectFieldID", SqlDbType.Int)
                cmd.Parameters("ParentProjectFieldID").Direction = ParameterDirection.Input
                cmd.Parameters("ParentProjectFieldID").Value = fileCopyRelationshipMapping.ParentProjectFieldID

                cmd.Parameters.Add("MatchedProjectFieldID", SqlDbType.Int)
                cmd.Parameters("MatchedProjectFieldID").Direction = ParameterDirection.Input
                cmd.Parameters("MatchedProjectFieldID").Value = fileCopyRelationshipMapping.MatchedProjectFieldID

                cmd.Parameters.Add("ParentRelatedProjectID", SqlDbType.Int)
                cmd.Parameters("ParentRelatedProjectID").Direction = ParameterDirection.Input
                cmd.Parameters("ParentRelatedProjectID").Value = fileCopyRelationshipMapping.ParentRelatedProjectID

                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        dr.Read()

                        ' Only the new-row case reads FileCopyRelationshipMappingID, so the
                        ' procedure must return that column in its first row when inserting, or
                        ' the read fails and is wrapped as a save error.
                        If fileCopyRelationshipMapping.FileCopyRelationshipMappingID = 0 Then
                            fileCopyRelationshipMapping.FileCopyRelationshipMappingID = dr.Item("FileCopyRelationshipMappingID")
                        End If
                    End Using
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.FileCopyRelation_Save_Error, ex)
                End Try

                Return fileCopyRelationshipMapping.FileCopyRelationshipMappingID
            End Using
        End Function

#End Region

    End Class

End Namespace
