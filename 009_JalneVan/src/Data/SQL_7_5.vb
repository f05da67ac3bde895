Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports System.Web
Imports JalneVan.Interfaces

Namespace Data
<Serializable>
Partial Public Class SQL_7_5
        Inherits BaseData
    Implements ISerializable
    Implements iGetAppliedGroup


    ''' <summary>
    ''' Shared connection that the OEM lookups, both FB_Login attempts, the GUID login and the
    ''' change log all run their commands on. Login and LoginError refuse to start while it is
    ''' Nothing, and each command built on it needs it to be open already, because none of the
    ''' methods here open it.
    ''' </summary>
    Protected MDataConn As SqlClient.SqlConnection

#Region "New"

    ''' <summary>
    ''' Every public constructor sets MLocal to True. Only the deserialization constructor takes it
    ''' from stored data instead, reading it back from the "Local" entry.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MLocal = True
    End Sub

    ''' <summary>
    ''' The connection string stored here is what LoginError opens its own connection with. Every
    ''' login method first checks that MConnection is not empty and throws Data_Conn_Not_Specified
    ''' if it is.
    ''' </summary>
    Public Sub New(connection As String)
        MyBase.New()
        Me.Connection = connection
        MLocal = True
    End Sub

    Public Sub New(name As String, connection As String)
        MyBase.New()
        Me.Name = name
        Me.Connection = connection
        MLocal = True
    End Sub

    ''' <summary>
    ''' Rebuilds the object from the keys GetObjectData writes, so the key names in both methods
    ''' must stay identical. "Local" was stored as a Boolean and "Encryption_Type" as an Integer.
    ''' Both are read back with GetString and converted again with CType.
    ''' </summary>
    Private Sub New(info As SerializationInfo, context As StreamingContext)
        With info
            Name = .GetString("Name")
            Connection = .GetString("Connection")
            MLocal = CType(.GetString("Local"), Boolean)
            SessionId = .GetString("SessionID")
            LogFile = .GetString("LogFile")
            RelativeDocRoot = .GetString("RelativeDocRoot")
            MEncType = CType(.GetString("Encryption_Type"), FBEnumerations.EncryptionType)
            MKey = .GetString("Encryption_Key")
            MIv = .GetString("Encryption_IV")
        End With
    End Sub

    ''' <summary>
    ''' Writes the connection settings, session id, paths and encryption values under fixed keys.
    ''' The deserialization constructor reads the same keys back.
    ''' </summary>
    Public Overridable Shadows Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
        With info
            ' Overriding FullTypeName makes the stream record "JalneVan.Data.SQL" rather than this
            ' class. Deserialization therefore builds whatever type that name resolves to.
            .FullTypeName = "JalneVan.Data.SQL"
            .AddValue("Name", MName)
            .AddValue("Connection", MConnection)
            .AddValue("Local", MLocal)
            .AddValue("SessionID", MSessionID)
            .AddValue("LogFile", LogFile)
            .AddValue("RelativeDocRoot", RelativeDocRoot)
            ' The enum is stored as its integer value, which the constructor converts back with
            ' CType.
            .AddValue("Encryption_Type", CInt(MEncType))
            .AddValue("Encryption_Key", MKey)
            .AddValue("Encryption_IV", MIv)
        End With
    End Sub


#End Region


#Region "Security"

    ''' <summary>
    ''' Records a failed login for a user name and IP address through FB_LoginError. It returns True
    ''' when the procedure runs and throws otherwise. The command runs on a fresh connection built
    ''' from MConnection, but the method still requires MDataConn to be non-Nothing first.
    ''' </summary>
    Public Overrides Function LoginError(username As String, ipAddress As String) As Boolean

        ' The connection string is checked before the shared connection, so an empty string
        ' reports Data_Conn_Not_Specified even when MDataConn is also Nothing.
        If String.IsNullOrEmpty(MConnection) Then Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Not_Specified, New Exception(My.Resources.ErrorMsgs_SQL.Connection_String_Empty))
        If MDataConn Is Nothing Then Throw New NonLoggableException("Connection closed")

        Using cmd As New SqlClient.SqlCommand
            ' This connection is opened here and disposed when the Using block ends, independent
            ' of MDataConn.
            Using MDataConn2 = New SqlClient.SqlConnection(MConnection)
                MDataConn2.Open()
                With cmd
                    .Connection = MDataConn2
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_LoginError"

                    .Parameters.Add("UserName", SqlDbType.VarChar, 250)
                    .Parameters("UserName").Direction = ParameterDirection.Input
                    .Parameters("UserName").Value = username

                    .Parameters.Add("IPAddress", SqlDbType.VarChar, 250)
                    .Parameters("IPAddress").Direction = ParameterDirection.Input
                    .Parameters("IPAddress").Value = ipAddress
                    Try
                        .ExecuteNonQuery()
                    Catch ex As Exception
                        ' Any execution failure is wrapped in an FBException with the
                        ' Security_Login_Error code, keeping the original as the inner exception.
                        Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                    End Try
                End With
            End Using
        End Using

        Return True
    End Function
    ''' <summary>
    ''' Both shorter overloads fill the missing arguments with empty strings and end in the
    ''' four-argument Login.
    ''' </summary>
    Public Overrides Function Login(userName As String, password As String) As Long
        Return Login(userName, password, String.Empty)
    End Function
    Public Overrides Function Login(userName As String, password As String, ipAddress As String) As Long
        Return Login(userName, password, ipAddress, String.Empty)
    End Function
    ''' <summary>
    ''' Returns the UserID of a successful login and throws when none is found. A password starting
    ''' with "FBOEM" takes the OEM path, which checks a day-bound passcode and then calls
    ''' FB_Login_OEM. Every other password goes to FB_Login, tried first with a SHA1 hash and, if
    ''' that yields no UserID, again with PasswordHash.
    ''' </summary>
    Public Overrides Function Login(userName As String, password As String, ipAddress As String, activity As String) As Long
        Dim returnValue As Long = 0
        Dim loginGuid As String = String.Empty
        If String.IsNullOrEmpty(MConnection) Then Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Not_Specified, New Exception(My.Resources.ErrorMsgs_SQL.Connection_String_Empty))
        If MDataConn Is Nothing Then Throw New NonLoggableException("Connection closed")

        Dim version As String = String.Empty
        If Not String.IsNullOrEmpty(activity) Then
            Dim activityList As List(Of String) = activity.Split(":").ToList
            For Each a As String In activityList
                Dim regexMatch As New Regex("^\d+\.\d+\.\d+\.\d+$")
                If regexMatch.IsMatch(a) Then version = a
            Next
        End If
        ' The length check keeps Substring from throwing on passwords shorter than five
        ' characters. ToUpper lets "fboem..." enter this path too, but the later passcode
        ' comparison is exact, so only a literal "FBOEM" prefix can pass it.
        If password.Length >= 5 AndAlso password.ToUpper.Substring(0, 5) = "FBOEM" Then
            Using cmd As New SqlClient.SqlCommand
                With cmd
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    ' FB_Setting_List supplies the key that passcodes are derived from. Only the
                    ' first result table is scanned. The last row whose PropertyKey is
                    ' "OEM_Login_Key" sets loginGuid, and the method throws if no such row exists.
                    .CommandText = "FB_Setting_List"

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New DataSet
                            Try
                                da.Fill(dt)
                            Catch ex As Exception
                                ' The fill error is replaced by a new exception without the
                                ' original attached as its inner exception.
                                Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, New Exception(My.Resources.ErrorMsgs_SQL.Populating_Logins))
                            End Try

                            For Each dr As DataRow In dt.Tables(0).Rows
                                If dr("PropertyKey") = "OEM_Login_Key" Then
                                    loginGuid = dr("PropertyValue")
                                End If
                            Next
                            If String.IsNullOrEmpty(loginGuid) Then Throw New FBException("Attempted OEM Login but could not find OEM Login Key")
                        End Using
                    End Using
                End With
            End Using

            ' The expected passcode is "FBOEM" followed by the SHA1 hash of the server's local
            ' date, as eight digits yyyyMMdd, with the OEM key appended directly after it.
            Dim keyGuid As String = String.Format("{0}{1}", DateTime.Now.ToString("yyyyMMdd"), loginGuid)
            Dim passcode As String = String.Format("FBOEM{0}", Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, keyGuid))
            If passcode <> password Then
                ' If today's passcode does not match, the previous day's is tried. A passcode made
                ' shortly before midnight is still accepted after it, so the valid window covers
                ' today and yesterday on the server clock.
                keyGuid = String.Format("{0}{1}", DateTime.Now.AddDays(-1).ToString("yyyyMMdd"), loginGuid)
                passcode = String.Format("FBOEM{0}", Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, keyGuid))
                If passcode <> password Then Throw New FBException("Attempted OEM Login but could not validate Passcode")
            End If

            Using cmd As New SqlClient.SqlCommand
                With cmd
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    ' The OEM procedure gets a newly generated GUID and no password. The passcode
                    ' check above is the only credential test in this path.
                    .CommandText = "FB_Login_OEM"

                    .Parameters.Add("UserName", SqlDbType.VarChar, 255)
                    .Parameters("UserName").Direction = ParameterDirection.Input
                    .Parameters("UserName").Value = userName

                    .Parameters.Add("GUID", SqlDbType.VarChar, 255)
                    .Parameters("GUID").Direction = ParameterDirection.Input
                    .Parameters("GUID").Value = System.Guid.NewGuid.ToString()

                    .Parameters.Add("IPAddress", SqlDbType.VarChar, 50)
                    .Parameters("IPAddress").Direction = ParameterDirection.Input
                    .Parameters("IPAddress").Value = ipAddress

                    .Parameters.Add("HostName", SqlDbType.VarChar, 50)
                    .Parameters("HostName").Direction = ParameterDirection.Input
                    .Parameters("HostName").Value = System.Environment.MachineName

                    .Parameters.Add("Activity", SqlDbType.VarChar, 50)
                    .Parameters("Activity").Direction = ParameterDirection.Input
                    ' The activity is tagged with an ":OEM" suffix, so "App" becomes "App:OEM" and
                    ' an empty activity becomes ":OEM". The FBTraffic header is not consulted on
                    ' this path.
                    .Parameters("Activity").Value = $"{activity}:OEM"

                    .Parameters.Add("Version", SqlDbType.VarChar, 20)
                    .Parameters("Version").Direction = ParameterDirection.Input
                    .Parameters("Version").Value = version

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New DataSet("Login")
                            Try
                                da.Fill(dt)
                            Catch ex As SqlClient.SqlException
                                ' A SqlException whose message is exactly "117" becomes a
                                ' NonLoggableException for invalid credentials. Every other
                                ' failure is wrapped in an FBException carrying the original as
                                ' its inner exception.
                                If ex.Message.Equals("117") Then
                                    'invalid username or password
                                    Throw New NonLoggableException(FBEnumerations.ErrorCodes.Security_Login_Invalid_UserName_Or_Password, New Exception(My.Resources.Resources.Login_ErrorMsg_Invalid_Username_Or_Password))
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                                End If
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                            End Try

                            ' Takes UserID from the first row of any table that has a UserID
                            ' column. Exit For leaves only the row loop, so a later table with
                            ' that column overwrites the value.
                            For Each table As DataTable In dt.Tables
                                For Each row As DataRow In table.Rows
                                    ' Login Success
                                    If table.Columns.Cast(Of DataColumn).Where(Function(dcol) dcol.ColumnName = "UserID").Any() Then
                                        returnValue = CLng(row("UserID"))
                                        Exit For
                                    End If
                                Next
                            Next

                        End Using
                    End Using
                End With
            End Using
            ' Zero means no table returned a UserID column with a row, and the method throws a
            ' plain Exception.
            If returnValue = 0 Then
                Throw New Exception(My.Resources.ErrorMsgs_SQL.Populating_Logins)
            End If
        Else
            ' Holds the UserID from the first FB_Login attempt. Zero means that attempt found no
            ' user and the second attempt runs.
            Dim loginGUIDonaccount As Long = 0
            ' One GUID in "D" format, hyphenated and 36 characters long, is made once and passed
            ' to both FB_Login attempts.
            Dim sessionGuid As String = System.Guid.NewGuid.ToString("D")
            Using cmd As New SqlClient.SqlCommand
                With cmd
                    .Connection = MDataConn
                    .CommandTimeout = MCommandTimeout
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "FB_Login"

                    .Parameters.Add("UserName", SqlDbType.VarChar, 250)
                    .Parameters("UserName").Direction = ParameterDirection.Input
                    .Parameters("UserName").Value = userName

                    .Parameters.Add("Password", SqlDbType.VarChar, 250)
                    .Parameters("Password").Direction = ParameterDirection.Input
                    .Parameters("Password").Value = password

                    .Parameters.Add("PasswordHash", SqlDbType.VarChar, 250)
                    .Parameters("PasswordHash").Direction = ParameterDirection.Input
                    ' The first attempt sends the SHA1 hash computed by Encryption.Standard
                    ' alongside the plain password.
                    .Parameters("PasswordHash").Value = Encryption.Standard.HashString_ByAlogrithm(FBEnumerations.HashAlgorithm.SHA1, password)

                    .Parameters.Add("GUID", SqlDbType.VarChar, 255)
                    .Parameters("GUID").Direction = ParameterDirection.Input
                    .Parameters("GUID").Value = sessionGuid

                    .Parameters.Add("IPAddress", SqlDbType.VarChar, 50)
                    .Parameters("IPAddress").Direction = ParameterDirection.Input
                    .Parameters("IPAddress").Value = ipAddress

                    .Parameters.Add("HostName", SqlDbType.VarChar, 50)
                    .Parameters("HostName").Direction = ParameterDirection.Input
                    .Parameters("HostName").Value = System.Environment.MachineName

                    ' HttpContext.Current is Nothing outside a web request, and then the activity
                    ' passes through unchanged.
                    Dim context As HttpContext = HttpContext.Current

                    If context IsNot Nothing AndAlso context.Request IsNot Nothing Then
                        Dim fbTrafficType As String = context.Request.Headers("FBTraffic")
                        ' A "CONNECT" header, matched case-insensitively, replaces the activity
                        ' with its abbreviation. Any other non-empty header appends its
                        ' abbreviation after a hyphen, so "App" becomes "App-" plus the
                        ' abbreviation. Because the variable itself changes, the second attempt
                        ' sends this altered activity as well. The version was extracted earlier,
                        ' so it is not affected.
                        If Not String.IsNullOrEmpty(fbTrafficType) AndAlso fbTrafficType.ToUpper().Equals("CONNECT") Then
                            activity = FBFunctions.GetFbTrafficHeaderAbbreviation(fbTrafficType)
                        ElseIf Not String.IsNullOrEmpty(fbTrafficType) Then
                            activity = $"{activity}-{FBFunctions.GetFbTrafficHeaderAbbreviation(fbTrafficType)}"
                        End If
                    End If

                    .Parameters.Add("Activity", SqlDbType.VarChar, 50)
                    .Parameters("Activity").Direction = ParameterDirection.Input
                    .Parameters("Activity").Value = activity

                    .Parameters.Add("Version", SqlDbType.VarChar, 20)
                    .Parameters("Version").Direction = ParameterDirection.Input
                    .Parameters("Version").Value = version

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using dt As New DataSet("Login")
                            Try
                                da.Fill(dt)
                            Catch ex As SqlClient.SqlException
                                If ex.Message.Equals("117") Then
                                    'invalid username or password
                                    Throw New NonLoggableException(FBEnumerations.ErrorCodes.Security_Login_Invalid_UserName_Or_Password, New Exception(My.Resources.Resources.Login_ErrorMsg_Invalid_Username_Or_Password))
                                Else
                                    Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                                End If
                            Catch ex As Exception
                                Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                            End Try

                            For Each table As DataTable In dt.Tables
                                For Each row As DataRow In table.Rows
                                    ' Unlike the other result loops, this one has no Exit. The
                                    ' last row carrying a UserID across all tables is the one
                                    ' kept.
                                    For Each column As DataColumn In table.Columns
                                        If column.ColumnName = "UserID" Then
                                            loginGUIDonaccount = CLng(row("UserID"))
                                        End If
                                    Next
                                Next
                            Next

                        End Using
                    End Using
                End With
            End Using
            ' A non-zero UserID from the first attempt is returned directly. Otherwise FB_Login
            ' runs again with the same parameters except the password hash.
            If loginGUIDonaccount <> 0 Then
                returnValue = loginGUIDonaccount
            Else
                Using cmd As New SqlClient.SqlCommand
                    With cmd
                        .Connection = MDataConn
                        .CommandTimeout = MCommandTimeout
                        .CommandType = CommandType.StoredProcedure
                        .CommandText = "FB_Login"

                        .Parameters.Add("UserName", SqlDbType.VarChar, 250)
                        .Parameters("UserName").Direction = ParameterDirection.Input
                        .Parameters("UserName").Value = userName

                        .Parameters.Add("Password", SqlDbType.VarChar, 250)
                        .Parameters("Password").Direction = ParameterDirection.Input
                        .Parameters("Password").Value = password

                        .Parameters.Add("PasswordHash", SqlDbType.VarChar, 250)
                        .Parameters("PasswordHash").Direction = ParameterDirection.Input
                        ' This is the only parameter that differs from the first attempt: the hash
                        ' comes from PasswordHash rather than the SHA1 helper.
                        .Parameters("PasswordHash").Value = PasswordHash(password)

                        .Parameters.Add("GUID", SqlDbType.VarChar, 255)
                        .Parameters("GUID").Direction = ParameterDirection.Input
                        .Parameters("GUID").Value = sessionGuid

                        .Parameters.Add("IPAddress", SqlDbType.VarChar, 50)
                        .Parameters("IPAddress").Direction = ParameterDirection.Input
                        .Parameters("IPAddress").Value = ipAddress

                        .Parameters.Add("HostName", SqlDbType.VarChar, 50)
                        .Parameters("HostName").Direction = ParameterDirection.Input
                        .Parameters("HostName").Value = System.Environment.MachineName

                        .Parameters.Add("Activity", SqlDbType.VarChar, 50)
                        .Parameters("Activity").Direction = ParameterDirection.Input
                        .Parameters("Activity").Value = activity

                        .Parameters.Add("Version", SqlDbType.VarChar, 20)
                        .Parameters("Version").Direction = ParameterDirection.Input
                        .Parameters("Version").Value = version

                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            Using dt As New DataSet("Login")
                                Try
                                    da.Fill(dt)
                                Catch ex As SqlClient.SqlException
                                    If ex.Message.Equals("117") Then
                                        'invalid username or password
                                        Throw New NonLoggableException(FBEnumerations.ErrorCodes.Security_Login_Invalid_UserName_Or_Password, New Exception(My.Resources.Resources.Login_ErrorMsg_Invalid_Username_Or_Password))
                                    Else
                                        Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                                    End If
                                Catch ex As Exception
                                    Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, My.Resources.ErrorMsgs_SQL.Populating_Logins, ex)
                                End Try

                                For Each table As DataTable In dt.Tables
                                    For Each row As DataRow In table.Rows
                                        ' Login Success
                                        If table.Columns.Cast(Of DataColumn).Where(Function(dcol) dcol.ColumnName = "UserID").Any() Then
                                            returnValue = CLng(row("UserID"))
                                            Exit For
                                        End If
                                    Next
                                Next

                            End Using
                        End Using

                    End With
                End Using
                ' Zero after both attempts throws a plain Exception. A "117" error from either
                ' attempt has already ended the method as a NonLoggableException before reaching
                ' this point.
                If returnValue = 0 Then
                    Throw New Exception(My.Resources.ErrorMsgs_SQL.Populating_Logins)
                End If
            End If

        End If

        Return returnValue
    End Function
    ''' <summary>
    ''' Logs in by a previously issued GUID through FB_Login_GUID and returns the UserID found. It
    ''' throws Security_Login_Error when the procedure fails or returns no UserID.
    ''' </summary>
    Public Overrides Function Login(loginGuid As String) As Long
        Dim returnValue As Long = 0

        If String.IsNullOrEmpty(MConnection) Then Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Not_Specified, New Exception(My.Resources.ErrorMsgs_SQL.Connection_String_Empty))
        If MDataConn Is Nothing Then Throw New NonLoggableException("Connection closed")

        Using cmd As New SqlClient.SqlCommand
            With cmd
                .Connection = MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_Login_GUID"

                .Parameters.Add("GUID", SqlDbType.VarChar, 255)
                .Parameters("GUID").Direction = ParameterDirection.Input
                .Parameters("GUID").Value = loginGuid

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Using dt As New DataSet("Login")
                        Try
                            da.Fill(dt)
                        Catch ex As Exception
                            ' Any fill error is replaced by a new exception and the original is
                            ' not kept as its inner exception.
                            Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, New Exception(My.Resources.ErrorMsgs_SQL.Populating_Logins))
                        End Try

                        ' The first row of each table with a UserID column sets the result, and a
                        ' later table overwrites an earlier one.
                        For Each table As DataTable In dt.Tables
                            For Each row As DataRow In table.Rows
                                ' Login Success
                                If table.Columns.Cast(Of DataColumn).Where(Function(dcol) dcol.ColumnName = "UserID").Any() Then
                                    returnValue = CLng(row("UserID"))
                                    Exit For
                                End If
                            Next
                        Next

                    End Using
                End Using
            End With
        End Using
        If returnValue = 0 Then
            Throw New FBException(FBEnumerations.ErrorCodes.Security_Login_Error, New Exception(My.Resources.ErrorMsgs_SQL.Populating_Logins))
        End If
        Return returnValue
    End Function
    ''' <summary>
    ''' Forwards the values to LogDataChange, putting the object type before the id. It always
    ''' returns True, and any database error is thrown to the caller instead of being reported
    ''' through the result.
    ''' </summary>
    Public Overrides Function LogObjectChange(ByVal objectID As Long, ByVal objectType As FBEnumerations.ObjectType, ByVal userID As Long, ByVal changeType As FBEnumerations.ChangeLogType, ByVal changeField As String, ByVal valueOld As String, ByVal valueNew As String) As Boolean
        LogDataChange(objectType, objectID, userID, changeType, changeField, valueOld, valueNew)
        Return True
    End Function

    ''' <summary>
    ''' Writes one change-log row through FB_ChangeLog on MDataConn. It sends the truncated old and
    ''' new values along with a SecureData value built from the full, untruncated fields.
    ''' </summary>
    Private Sub LogDataChange(ByVal entityType As FBEnumerations.ObjectType, ByVal entityId As Long, ByVal userID As Long, ByVal changeType As FBEnumerations.ChangeLogType, Optional ByVal changeField As String = "", Optional ByVal valueOld As String = "", Optional ByVal valueNew As String = "")
        Using cmd As New SqlClient.SqlCommand
            With cmd
                .Connection = MDataConn
                .CommandTimeout = MCommandTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "FB_ChangeLog"

                ' UserID, EntityID and the two enums go out as SQL Int, so the Long ids are sent
                ' as 32-bit values.
                .Parameters.Add("UserID", SqlDbType.Int)
                .Parameters("UserID").Direction = ParameterDirection.Input
                .Parameters("UserID").Value = userID

                .Parameters.Add("EntityType", SqlDbType.Int)
                .Parameters("EntityType").Direction = ParameterDirection.Input
                .Parameters("EntityType").Value = entityType

                .Parameters.Add("EntityID", SqlDbType.Int)
                .Parameters("EntityID").Direction = ParameterDirection.Input
                .Parameters("EntityID").Value = entityId

                .Parameters.Add("ChangeType", SqlDbType.Int)
                .Parameters("ChangeType").Direction = ParameterDirection.Input
                .Parameters("ChangeType").Value = changeType

                .Parameters.Add("ChangeField", SqlDbType.VarChar, 50)
                .Parameters("ChangeField").Direction = ParameterDirection.Input
                .Parameters("ChangeField").Value = changeField

                .Parameters.Add("ValueOld", SqlDbType.VarChar, 250)
                .Parameters("ValueOld").Direction = ParameterDirection.Input
                ' Padding with 250 spaces, taking the left 250 characters and trimming caps the
                ' text at 250. "abc" stays "abc", and a 300-character value keeps its first 250.
                ' Leading spaces of the original are trimmed too, and a Nothing value ends up as
                ' an empty string.
                .Parameters("ValueOld").Value = Trim(Microsoft.VisualBasic.Left(valueOld + Space(250), 250))

                .Parameters.Add("ValueNew", SqlDbType.VarChar, 250)
                .Parameters("ValueNew").Direction = ParameterDirection.Input
                .Parameters("ValueNew").Value = Trim(Microsoft.VisualBasic.Left(valueNew + Space(250), 250))

                ' A size of -1 declares the parameter as varchar(max), so the full joined text
                ' fits.
                .Parameters.Add("SecureData", SqlDbType.VarChar, -1)
                .Parameters("SecureData").Direction = ParameterDirection.Input
                ' Joins the fields with underscores, using enums as integers and the old and new
                ' values before truncation. User 5, type 2, entity 10, change 1, field "Name", old
                ' "a", new "b" gives "5_2_10_1_Name_a_b", which is then passed through
                ' GenerateSecureData.
                Dim secureData As String = userID.ToString + "_"
                secureData += CType(entityType, Integer).ToString + "_"
                secureData += entityId.ToString + "_"
                secureData += CType(changeType, Integer).ToString + "_"
                secureData += changeField + "_"
                secureData += valueOld + "_"
                secureData += valueNew

                .Parameters("SecureData").Value = GenerateSecureData(secureData)

                ' This call has no Try, so a failed insert or a closed MDataConn raises straight
                ' through LogObjectChange to its caller.
                .ExecuteNonQuery()
            End With
        End Using
    End Sub


#End Region


End Class
End Namespace
