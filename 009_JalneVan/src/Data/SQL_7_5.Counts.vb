' Reads and updates the application's SQL Server data: it marks sessions as logged out, returns
' counts of files, documents, users, groups, projects, errors and active sessions, saves
' passwords, and lists several entity collections. Every method builds a SqlClient command on the
' shared MDataConn field with the MCommandTimeout limit. The count methods read one named column
' from the first row and return 0 when no row comes back or the value is NULL. The collection
' methods copy filter properties into stored procedure parameters and pass the command to
' FillDataSet_Int, which splits an over-long MultiID list into batches and merges the results.
' Only Logout opens a connection; every other method expects MDataConn to be open already.
Imports JalneVan.Business
Imports JalneVan.Filter
Imports JalneVan.Collections
Imports JalneVan.UIFilter
Imports System.Data.SqlClient

Namespace Data
Partial Public Class SQL_7_5
    Inherits BaseData
    Implements Runtime.Serialization.ISerializable, JalneVan.Interfaces.iGetAppliedGroup

#Region " AppFramework "

    ''' <summary>
    ''' Timeout in seconds for every command built here, so 600 lets a query run for up to ten
    ''' minutes before SqlClient cancels it. FillDataSet_Int applies it again to each command passed
    ''' to it.
    ''' </summary>
    Private Const MCommandTimeout As Integer = 600

#End Region

#Region " Improvements "

    ''' <summary>
    '''   Execute the stored procedure that marks the session for the passed login GUID as logged out.
    ''' </summary>
    ''' <param name="loginGuid">Unique guid for the login entry</param>
    ''' <returns>True (Boolean)</returns>
    Public Overrides Function Logout(ByVal loginGuid As String) As Boolean

        ' Checking the connection string first means a missing configuration fails with a data
        ' error code before any SqlConnection is created.
        If String.IsNullOrEmpty(MConnection) Then Throw New FBException(ErrorCodes.Data_Conn_Not_Specified, New Exception(My.Resources.ErrorMsgs_SQL.Connection_String_Empty))

        ' The connection is created and opened only when the field is still Nothing, so an
        ' existing connection is reused as it is. This is the only method in the class that opens
        ' one, so calling Logout first also prepares MDataConn for the other methods.
        If MDataConn Is Nothing Then
            'Open the connection to the database, if algorithm to open connection has a string the open the connection.
            If MConnection <> Nothing AndAlso Not String.IsNullOrEmpty(MConnection) Then
                MDataConn = New SqlClient.SqlConnection(MConnection)
                If MDataConn.State <> ConnectionState.Open Then
                    MDataConn.Open()
                End If
            End If
        End If

        ' Stops here if no connection object could be built, because the command below needs a
        ' connection to execute.
        If MDataConn Is Nothing Then Throw New NonLoggableException("Connection closed")
        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout
            oCmmd.CommandType = CommandType.StoredProcedure
            oCmmd.CommandText = "FB_Logout_GUID"
            ' The GUID is sent as a VarChar(255) input parameter. It is bound as a value, never
            ' concatenated into the procedure call.
            oCmmd.Parameters.Add("GUID", SqlDbType.VarChar, 255)
            oCmmd.Parameters("GUID").Direction = ParameterDirection.Input
            oCmmd.Parameters("GUID").Value = loginGuid

            'This will set the log out flag for the session corresponding to the GUID and that will prevent the SQL job from
            'logging any other activity for the user under that GUID.
            Try
                oCmmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Any database failure is rethrown as a security login error with the original
                ' exception inside it, so callers see one error type for logout problems.
                Throw New FBException(ErrorCodes.Security_Login_Error, ex)
            End Try
        End Using

        ' Reaching this line means the procedure ran without throwing, so the result is always
        ' True. Failures come out as exceptions, never as False.
        Return True

    End Function

    ''' <summary>
    ''' Returns the NumLoginTries value from the first row that FB_Options returns, or 0 when there
    ''' is no row or the column is NULL. It uses MDataConn without opening it, so the connection
    ''' must already be open.
    ''' </summary>
    Public Function GetLoginRetries() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout
            oCmmd.CommandType = CommandType.StoredProcedure
            oCmmd.CommandText = "FB_Options"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("NumLoginTries")) Then
                        ' The column value is an Object, and returning it from an Integer function
                        ' converts it implicitly, so a non-numeric value would throw here.
                        Return objReader.Item("NumLoginTries")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts files whose Status is 1 or 7 and returns 0 when the count is missing.
    ''' </summary>
    Public Function GetFilesCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout
            oCmmd.CommandType = CommandType.Text
            ' NOLOCK reads without taking shared locks, so the count can include rows from
            ' transactions that have not yet committed and is meant as an approximate figure.
            oCmmd.CommandText = "SELECT Count(FileID) as FilesCount FROM [File] WITH(NOLOCK) WHERE Status in (1,7)"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("FilesCount")) Then
                        Return objReader.Item("FilesCount")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts files with Status 1 or 7 that belong to projects with FileTracking set to 1.
    ''' </summary>
    Public Function GetFileTrackingCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout
            oCmmd.CommandType = CommandType.Text
            ' Both filters sit in the INNER JOIN's ON clause, which for an inner join filters rows
            ' the same way a WHERE clause would. Files without a matching project are left out.
            oCmmd.CommandText = "Select Count(F.FileID) As FileTrackingCount " & _
                                "From [File] F INNER JOIN Projects P ON P.ProjectID = F.ProjectID " & _
                                "And P.FileTracking = 1 " & _
                                "And F.Status IN (1,7)"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("FileTrackingCount")) Then
                        Return objReader.Item("FileTrackingCount")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Returns either the total page count or the document count, depending on a stored setting,
    ''' for documents whose Status is positive or -2. The same command object is reused for both the
    ''' settings query and the count query.
    ''' </summary>
    Public Function GetDocsCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            Using oDataAdapter As New SqlClient.SqlDataAdapter
                oCmmd.CommandType = CommandType.StoredProcedure
                oCmmd.CommandText = "FB_Setting_List"

                oDataAdapter.SelectCommand = oCmmd

                Dim ds As New DataSet
                ' Loads every setting row so the key can be searched in memory. Only the first
                ' table of the result is examined.
                oDataAdapter.Fill(ds)

                Dim isDocumentBasedView As Boolean = False
                ' The key is compared in upper case, so "IsDocumentBasedView" and
                ' "isdocumentbasedview" both match. If no row matches, the flag stays False and
                ' documents are counted.
                For Each row As DataRow In ds.Tables(0).Rows
                    If row("PropertyKey").ToString.ToUpper() = "ISDOCUMENTBASEDVIEW" Then
                        ' PropertyValue is converted to Boolean implicitly, so it must hold a
                        ' value VB can convert, such as "True" or 1.
                        isDocumentBasedView = row("PropertyValue")
                        Exit For
                    End If
                Next

                ' The settings call is finished, so the same command is switched to plain text and
                ' its SQL is rebuilt in three appended pieces.
                oCmmd.CommandType = CommandType.Text
                oCmmd.CommandText = "SELECT "
                If isDocumentBasedView Then
                    ' Summing Pages weights each document by its page count. For example, three
                    ' documents with 2, 5 and 1 pages give 8 here but 3 on the Count branch.
                    oCmmd.CommandText &= "Sum(Pages)"
                Else
                    oCmmd.CommandText &= "Count(DocumentID)"
                End If
                ' When no rows match, SUM returns NULL while COUNT returns 0. The IsDBNull check
                ' below turns both cases into a result of 0.
                oCmmd.CommandText &= " as DocsCount FROM [Document] WITH(NOLOCK) WHERE (Status > 0 OR Status = -2)"


                Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                    If objReader.HasRows Then
                        objReader.Read()
                        If Not IsDBNull(objReader.Item("DocsCount")) Then
                            Return objReader.Item("DocsCount")
                        End If
                    End If
                    Return 0
                End Using

            End Using

        End Using

    End Function

    ''' <summary>
    ''' Counts users with Status 1 and returns 0 if the value is missing.
    ''' </summary>
    Public Function GetUsersCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text
            oCmmd.CommandText = "SELECT Count(UserID) as UsersCount FROM Users WHERE Status = 1"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("UsersCount")) Then
                        Return objReader.Item("UsersCount")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts groups with Status 1, using the same read pattern as the other count methods.
    ''' </summary>
    Public Function GetGroupsCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text
            oCmmd.CommandText = "SELECT Count(GroupID) as GroupsCount FROM Groups WHERE Status = 1"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("GroupsCount")) Then
                        Return objReader.Item("GroupsCount")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts projects with Status 1, using the same single-row read as the other counts.
    ''' </summary>
    Public Function GetProjectsCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text
            oCmmd.CommandText = "SELECT Count(ProjectID) as ProjectsCount FROM Projects WHERE Status = 1"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("ProjectsCount")) Then
                        Return objReader.Item("ProjectsCount")
                    End If
                End If
                Return 0
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Counts every row in ErrorLog with no status filter, so the result covers all logged errors.
    ''' </summary>
    Public Function GetErrorsCount() As Integer

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text
            oCmmd.CommandText = "SELECT Count(ID) as ErrorsCount FROM ErrorLog"

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("ErrorsCount")) Then
                        Return objReader.Item("ErrorsCount")
                    End If
                End If
                Return 0
            End Using

        End Using

    End Function

    ''' <summary>
    ''' Counts session rows that logged in or were verified within the last hour, are not logged out
    ''' and have one of the four listed Activity codes. COUNT is not DISTINCT, so one user with two
    ''' qualifying session rows counts twice.
    ''' </summary>
    Friend Function GetSessionCount(ByVal concurrentLimit As Integer) As Integer
        Dim sql As String

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text

            ' SET language runs in the same batch as the SELECT, so the session's language is set
            ' before the query executes. String.Format is given no arguments here, so the text
            ' passes through unchanged.
            sql =
            String.Format(
                "SET language us_english; " &
                "SELECT Count(UserID) AS SessionCount FROM [Sessions] " &
                "WHERE (LoginTime>=DATEADD(HOUR,-1,GETDATE()) OR LastVerify>=DATEADD(HOUR,-1,GETDATE())) AND Logout=0 AND Activity in ('WEB','TAB','MOB','CONNECT')")
            oCmmd.CommandText = sql

            Using objReader As SqlClient.SqlDataReader = oCmmd.ExecuteReader
                If objReader.HasRows Then
                    objReader.Read()
                    If Not IsDBNull(objReader.Item("SessionCount")) Then
                        Return objReader.Item("SessionCount")
                    End If
                End If
                Return 0
            End Using

        End Using

    End Function

    ''' <summary>
    ''' Sets Logout to 1 on every Sessions row whose FBGUID equals the given value. The GUID is
    ''' bound as a parameter rather than joined into the SQL text.
    ''' </summary>
    Friend Sub LogoutSession(ByVal fbguid As String)
        Dim sql As String

        Using oCmmd As New SqlClient.SqlCommand
            oCmmd.Connection = MDataConn
            oCmmd.CommandTimeout = MCommandTimeout

            oCmmd.CommandType = CommandType.Text

            sql = "UPDATE Sessions SET Logout=1 WHERE FBGUID=@FBGUID"
            oCmmd.CommandText = sql
            oCmmd.Parameters.Add("@FBGUID", SqlDbType.VarChar)
            oCmmd.Parameters("@FBGUID").Direction = ParameterDirection.Input
            ' A Nothing GUID is sent as an empty string rather than DBNull, so the WHERE clause
            ' compares FBGUID with '' instead of NULL. With no size given, SqlClient takes the
            ' parameter size from the value.
            oCmmd.Parameters("@FBGUID").Value = If(fbguid, String.Empty)

            ' ExecuteNonQuery runs the update and waits for it to finish. No row count is read
            ' back here.
            oCmmd.ExecuteNonQuery()

        End Using

    End Sub

    ''' <summary>
    ''' Sets the UserPassword for the specified User.
    ''' </summary>

    Public Overrides Function SetPassword(ByVal userId As Int64, ByVal password As String) As Boolean

        ' Calls FB_Password_Save and reports success only when the procedure returns a first row
        ' whose UserID is not NULL. Any other outcome falls through to False.
        Using command As New SqlClient.SqlCommand

            command.Connection = MDataConn
            command.CommandTimeout = MCommandTimeout
            command.CommandType = CommandType.StoredProcedure
            command.CommandText = "FB_Password_Save"

            ' Add command parameters.
            command.Parameters.Add("UserID", SqlDbType.Int)
            command.Parameters("UserID").Direction = ParameterDirection.Input
            command.Parameters("UserID").Value = userId

            command.Parameters.Add("Password", SqlDbType.VarChar, 255)
            command.Parameters("Password").Direction = ParameterDirection.Input
            command.Parameters("Password").Value = password

            ' Execute command.
            Using reader As SqlClient.SqlDataReader = command.ExecuteReader

                If reader.HasRows Then

                    reader.Read()

                    ' Only the first row is read. A non-NULL UserID is taken as confirmation that
                    ' the save took effect.
                    If Not IsDBNull(reader.Item("UserID")) Then
                        Return True
                    End If

                End If

            End Using

        End Using

        ' Reached when the procedure returned no rows or returned a NULL UserID.
        Return False

    End Function

    ''' <summary>
    ''' Maps the IP address range filter onto FB_IPAddressRange_List parameters, including paging
    ''' through RangeBegin and RangeLength and a sort expression. It then hands the command to
    ''' FillDataSet_Int.
    ''' </summary>
    Public Overrides Function GetCollection_IPAddressRange(ByVal ipaddressranges As IPAddressRangeCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_IPAddressRange_List"

            cmmd.Parameters.Add("IPAddressRangeID", SqlDbType.Int)
            cmmd.Parameters("IPAddressRangeID").Direction = ParameterDirection.Input
            cmmd.Parameters("IPAddressRangeID").Value = ipaddressranges.Filter.IPAddressRangeID

            cmmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            cmmd.Parameters("MultiID").Direction = ParameterDirection.Input
            ' The ids are joined with commas and no trailing comma, for example 3, 8 and 12 become
            ' "3,8,12". An empty list gives an empty string.
            cmmd.Parameters("MultiID").Value = String.Join(",", ipaddressranges.Filter.MultiIDs.ToArray)

            cmmd.Parameters.Add("StartIP", SqlDbType.VarChar, 50)
            cmmd.Parameters("StartIP").Direction = ParameterDirection.Input
            cmmd.Parameters("StartIP").Value = ipaddressranges.Filter.StartIP

            cmmd.Parameters.Add("EndIP", SqlDbType.VarChar, 50)
            cmmd.Parameters("EndIP").Direction = ParameterDirection.Input
            cmmd.Parameters("EndIP").Value = ipaddressranges.Filter.EndIP

            cmmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            cmmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            cmmd.Parameters("RangeBegin").Value = ipaddressranges.Filter.RangeBegin

            cmmd.Parameters.Add("RangeLength", SqlDbType.Int)
            cmmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            cmmd.Parameters("RangeLength").Value = ipaddressranges.Filter.RangeLength

            cmmd.Parameters.Add("Sort", SqlDbType.VarChar, 1000)
            cmmd.Parameters("Sort").Direction = ParameterDirection.Input
            cmmd.Parameters("Sort").Value = ipaddressranges.Filter.Sort

            ' Sending the command through FillDataSet_Int means an id list longer than 4000
            ' characters is split into batches and the results are merged, instead of being sent
            ' in one call.
            Return FillDataSet_Int(cmmd, ipaddressranges.Filter, "IPAddressRange", ErrorCodes.IPAddressRange_List_Error, My.Resources.ErrorMsgs_SQL.Populating_IPAddressRange)
        End Using
    End Function

    ''' <summary>
    ''' Fills a DataSet from the command. If the command has a MultiID parameter longer than 4000
    ''' characters, the ids are regrouped from filter.MultiIDs into batches, one fill runs per
    ''' batch, and the batch results are merged into the first DataSet. It is Private, but the
    ''' Implements clause also exposes it through iGetAppliedGroup.
    ''' </summary>
    Private Function FillDataSet_Int(ByVal dataCmmd As System.Data.SqlClient.SqlCommand, ByVal filter As BaseFilter, ByVal dataSetName As String, ByVal errorCode As Integer, ByVal errorString As String) As DataSet Implements Interfaces.iGetAppliedGroup.FillDataSet_Int
        dataCmmd.CommandTimeout = MCommandTimeout
        Using oDataAdapter As New SqlClient.SqlDataAdapter
            Try
                Using dataSet As New DataSet(dataSetName)
                    Dim ds0 As New Collection
                    ' The batching path applies only when a MultiID parameter exists and its text
                    ' exceeds 4000 characters. Every other command takes the single fill at the
                    ' end.
                    If dataCmmd.Parameters.Contains("MultiID") Then
                        Dim param As SqlClient.SqlParameter = dataCmmd.Parameters("MultiID")
                        If param.Value.ToString.Length > 4000 Then
                            Dim ids As New System.Text.StringBuilder
                            ' Batches are rebuilt from filter.MultiIDs, not from the parameter
                            ' text, so a trailing comma in the original value does not carry into
                            ' the batches.
                            For idx As Integer = 0 To filter.MultiIDs.Count - 1
                                ' The length is checked before each id is appended, so a batch
                                ' closes once it passes 3900 characters. For example, with
                                ' five-digit ids a batch holds 651 ids, which is 3905 characters
                                ' and still within the 4000-character parameter.
                                If ids.ToString.Length > 3900 Then
                                    dataCmmd.Parameters("MultiID").Value = ids.ToString
                                    oDataAdapter.SelectCommand = dataCmmd

                                    Using ds As New DataSet(dataSetName)
                                        oDataAdapter.Fill(ds)
                                        ds0.Add(ds)
                                    End Using
                                    ' The id that triggered the flush starts the next batch, so no
                                    ' id is skipped between batches.
                                    ids = New System.Text.StringBuilder
                                    ids.Append(filter.MultiIDs(idx).ToString)
                                Else
                                    ' The Integer length converts to Boolean, so a comma is added
                                    ' only when the builder already holds an id. This keeps each
                                    ' batch free of leading commas.
                                    If ids.ToString.Length Then ids.Append(",")
                                    ids.Append(filter.MultiIDs(idx).ToString)
                                End If
                            Next
                            ' Runs the final partial batch. An empty builder here would mean there
                            ' were no ids, so no extra fill is made.
                            If ids.ToString.Length > 0 Then
                                dataCmmd.Parameters("MultiID").Value = ids.ToString
                                oDataAdapter.SelectCommand = dataCmmd
                                Using ds As New DataSet(dataSetName)
                                    Try
                                        oDataAdapter.Fill(ds)
                                        ds0.Add(ds)
                                    Catch oExcept As Exception
                                        ' This exception also passes through the outer Catch at
                                        ' the end of the method, which wraps it in another
                                        ' FBException with the same code.
                                        Throw New FBException(errorCode, errorString, oExcept)
                                    End Try
                                End Using
                            End If

                            'Add each row on each data set from 2 to n into the first table in the first DataSet.
                            For d As Integer = 2 To ds0.Count
                                ' The VB Collection is 1-based, so item 1 is the merge target and
                                ' items 2 through Count are folded into it.
                                Using ds As DataSet = DirectCast(ds0(d), DataSet)

                                    For t As Integer = 0 To ds.Tables.Count - 1
                                        ' The second table of each batch result is treated as
                                        ' holding a single total in its first cell, which is added
                                        ' to the target's total rather than appended. For example,
                                        ' batch totals of 651 and 120 merge to 771.
                                        If t = 1 Then
                                            'Append the totals
                                            ds0(1).Tables(t).Rows(0).Item(0) += ds.Tables(t).Rows(0).Item(0)
                                        Else
                                            ' For every other table, ImportRow copies each row
                                            ' into the matching table of the first DataSet,
                                            ' keeping the row values.
                                            For Each row As DataRow In ds.Tables(t).Rows
                                                DirectCast(ds0(1), DataSet).Tables(t).ImportRow(row)
                                            Next
                                        End If
                                    Next
                                End Using
                            Next
                            ' AcceptChanges marks the imported rows as unchanged, so the merged
                            ' DataSet reports no pending changes to the caller.
                            DirectCast(ds0(1), DataSet).AcceptChanges()
                            Return ds0(1)
                        End If
                    End If
                    ' The normal path runs one fill with the parameters exactly as the caller set
                    ' them.
                    oDataAdapter.SelectCommand = dataCmmd
                    oDataAdapter.Fill(dataSet)
                    Return dataSet
                End Using
            Catch oSqlExcept As SqlClient.SqlException
                ' SQL and other errors both become FBException with the caller's error code, so
                ' every list method reports failures the same way.
                Throw New FBException(errorCode, oSqlExcept)
            Catch oExcept As Exception
                Throw New FBException(errorCode, oExcept)
            End Try
        End Using
    End Function


    ''' <summary>
    ''' Lists external documents through FB_ExternalDocuments_List, filtering by document, token,
    ''' file, user and external document id. The same procedure also takes paging, sort and the id
    ''' of the user whose security applies.
    ''' </summary>
    Public Overrides Function GetCollection_ExternalDocuments(ByVal extdocuments As ExternalDocumentsCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_ExternalDocuments_List"

            cmmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmmd.Parameters("DocumentID").Value = extdocuments.Filter.DocumentID

            ' Token and Sort use the Text type, so their values are not limited to a declared
            ' VarChar length.
            cmmd.Parameters.Add("Token", SqlDbType.Text)
            cmmd.Parameters("Token").Direction = ParameterDirection.Input
            cmmd.Parameters("Token").Value = extdocuments.Filter.Token

            cmmd.Parameters.Add("FileID", SqlDbType.Int)
            cmmd.Parameters("FileID").Direction = ParameterDirection.Input
            cmmd.Parameters("FileID").Value = extdocuments.Filter.FileID

            cmmd.Parameters.Add("UserID", SqlDbType.Int)
            cmmd.Parameters("UserID").Direction = ParameterDirection.Input
            cmmd.Parameters("UserID").Value = extdocuments.Filter.UserID

            cmmd.Parameters.Add("ExternalDocumentID", SqlDbType.Int)
            cmmd.Parameters("ExternalDocumentID").Direction = ParameterDirection.Input
            cmmd.Parameters("ExternalDocumentID").Value = extdocuments.Filter.ExternalDocumentID

            cmmd.Parameters.Add("RangeBegin", SqlDbType.Int)
            cmmd.Parameters("RangeBegin").Direction = ParameterDirection.Input
            cmmd.Parameters("RangeBegin").Value = extdocuments.Filter.RangeBegin

            cmmd.Parameters.Add("RangeLength", SqlDbType.Int)
            cmmd.Parameters("RangeLength").Direction = ParameterDirection.Input
            cmmd.Parameters("RangeLength").Value = extdocuments.Filter.RangeLength

            cmmd.Parameters.Add("Sort", SqlDbType.Text)
            cmmd.Parameters("Sort").Direction = ParameterDirection.Input
            cmmd.Parameters("Sort").Value = extdocuments.Filter.Sort

            cmmd.Parameters.Add("SecurityUser", SqlDbType.Int)
            cmmd.Parameters("SecurityUser").Direction = ParameterDirection.Input
            cmmd.Parameters("SecurityUser").Value = extdocuments.Filter.SecurityUser

            ' No MultiID parameter is added, so FillDataSet_Int always takes its single-fill path
            ' for this command.
            Return FillDataSet_Int(cmmd, extdocuments.Filter, "ExternalDocuments", ErrorCodes.ExternalDocument_List_Error, My.Resources.ErrorMsgs_SQL.Populating_ExternalDocuments)
        End Using
    End Function

    ''' <summary>
    ''' Lists annotations, filtering by annotation, document and user ids and by a comma list of ids
    ''' in MultiID.
    ''' </summary>
    Public Overrides Function GetCollection_Annotations(ByVal annotations As AnnotationCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_Annotation_List"

            cmmd.Parameters.Add("AnnotationID", SqlDbType.Int)
            cmmd.Parameters("AnnotationID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnnotationID").Value = annotations.Filter.AnnotationID

            cmmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmmd.Parameters("DocumentID").Value = annotations.Filter.DocumentID

            cmmd.Parameters.Add("UserID", SqlDbType.Int)
            cmmd.Parameters("UserID").Direction = ParameterDirection.Input
            cmmd.Parameters("UserID").Value = annotations.Filter.UserID

            cmmd.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
            cmmd.Parameters("MultiID").Direction = ParameterDirection.Input
            Dim multiIDs As String = String.Empty
            ' Each id is followed by a comma, so ids 4 and 9 become "4,9," and an empty list sends
            ' an empty string. If this text exceeds 4000 characters, FillDataSet_Int rebuilds the
            ' batches from the filter's ids without the trailing comma.
            For i As Integer = 0 To annotations.Filter.MultiIDs.Count - 1
                multiIDs &= annotations.Filter.MultiIDs(i) & ","
            Next
            cmmd.Parameters("MultiID").Value = multiIDs

            ' The dataset is named "Annotations" and failures use the annotation list error code.
            Return FillDataSet_Int(cmmd, annotations.Filter, "Annotations", ErrorCodes.Annotation_List_Error, My.Resources.ErrorMsgs_SQL.Populating_Annotations)
        End Using
    End Function

    ''' <summary>
    ''' Lists anonymous visits filtered by visit id, file, route path and email. With no size given,
    ''' the VarChar parameters take their size from the value sent.
    ''' </summary>
    Public Overrides Function GetCollection_AnonVisits(ByVal anonVisits As AnonVisitCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_AnonVisit_List"

            cmmd.Parameters.Add("AnonVisitID", SqlDbType.VarChar)
            cmmd.Parameters("AnonVisitID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnonVisitID").Value = anonVisits.Filter.AnonVisitID

            cmmd.Parameters.Add("FileID", SqlDbType.Int)
            cmmd.Parameters("FileID").Direction = ParameterDirection.Input
            cmmd.Parameters("FileID").Value = anonVisits.Filter.FileID

            cmmd.Parameters.Add("RoutePathID", SqlDbType.Int)
            cmmd.Parameters("RoutePathID").Direction = ParameterDirection.Input
            cmmd.Parameters("RoutePathID").Value = anonVisits.Filter.RoutePathID

            cmmd.Parameters.Add("Email", SqlDbType.VarChar)
            cmmd.Parameters("Email").Direction = ParameterDirection.Input
            cmmd.Parameters("Email").Value = anonVisits.Filter.Email

            Return FillDataSet_Int(cmmd, anonVisits.Filter, "AnonVisit", ErrorCodes.AnonVisit_List_Error, My.Resources.ErrorMsgs_SQL.Populating_AnonVisits)
        End Using

    End Function

    ''' <summary>
    ''' Lists anonymous visit statuses filtered by status id and status text through
    ''' FB_AnonVisitStatus_List.
    ''' </summary>
    Public Overrides Function GetCollection_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatusCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_AnonVisitStatus_List"

            cmmd.Parameters.Add("AnonVisitStatusID", SqlDbType.Int)
            cmmd.Parameters("AnonVisitStatusID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnonVisitStatusID").Value = anonVisitStatus.Filter.AnonVisitStatusID

            cmmd.Parameters.Add("StatusText", SqlDbType.VarChar)
            cmmd.Parameters("StatusText").Direction = ParameterDirection.Input
            cmmd.Parameters("StatusText").Value = anonVisitStatus.Filter.StatusText

            Return FillDataSet_Int(cmmd, anonVisitStatus.Filter, "AnonVisitStatus", ErrorCodes.AnonVisitStatus_List_Error, My.Resources.ErrorMsgs_SQL.Populating_AnonVisitStatus)
        End Using
    End Function

    ''' <summary>
    ''' Lists anonymous form history filtered by history id, visit id, e-form id and document id.
    ''' </summary>
    Public Overrides Function GetCollection_AnonFormHist(ByVal anonFormHist As AnonFormHistCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_AnonFormHist_List"

            cmmd.Parameters.Add("AnonFormHistID", SqlDbType.Int)
            cmmd.Parameters("AnonFormHistID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnonFormHistID").Value = anonFormHist.Filter.AnonFormHistID

            cmmd.Parameters.Add("AnonVisitID", SqlDbType.VarChar)
            cmmd.Parameters("AnonVisitID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnonVisitID").Value = anonFormHist.Filter.AnonVisitID

            cmmd.Parameters.Add("EformID", SqlDbType.Int)
            cmmd.Parameters("EformID").Direction = ParameterDirection.Input
            cmmd.Parameters("EformID").Value = anonFormHist.Filter.EformID

            cmmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmmd.Parameters("DocumentID").Value = anonFormHist.Filter.DocumentID

            Return FillDataSet_Int(cmmd, anonFormHist.Filter, "AnonFormHist", ErrorCodes.AnonFormHist_List_Error, My.Resources.ErrorMsgs_SQL.Populating_AnonFormHist)
        End Using
    End Function

    ''' <summary>
    ''' Lists anonymous form history statuses filtered by status id and status text. The result
    ''' DataSet is named "AnonVisitStatus".
    ''' </summary>
    Public Overrides Function GetCollection_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatusCollection) As DataSet
        Using cmmd As New SqlClient.SqlCommand
            cmmd.Connection = MDataConn
            cmmd.CommandTimeout = MCommandTimeout
            cmmd.CommandType = CommandType.StoredProcedure
            cmmd.CommandText = "FB_AnonFormHistStatus_List"

            cmmd.Parameters.Add("AnonFormHistStatusID", SqlDbType.Int)
            cmmd.Parameters("AnonFormHistStatusID").Direction = ParameterDirection.Input
            cmmd.Parameters("AnonFormHistStatusID").Value = anonFormHistStatus.Filter.AnonFormHistStatusID

            cmmd.Parameters.Add("StatusText", SqlDbType.VarChar)
            cmmd.Parameters("StatusText").Direction = ParameterDirection.Input
            cmmd.Parameters("StatusText").Value = anonFormHistStatus.Filter.StatusText

            Return FillDataSet_Int(cmmd, anonFormHistStatus.Filter, "AnonVisitStatus", ErrorCodes.AnonFormHistStatus_List_Error, My.Resources.ErrorMsgs_SQL.Populating_AnonFormHistStatus)
        End Using
    End Function

#End Region

End Class
End Namespace
