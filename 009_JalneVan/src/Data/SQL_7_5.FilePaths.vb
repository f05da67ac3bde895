' Provides the SQL Server data access for reports, group lookups, stored file paths and activity
' logging, built on the BaseData members MConnection, MDataConn and MCommandTimeout. RunReport
' turns each report parameter into a typed SqlCommand parameter and fills a DataSet over its own
' short-lived connection. The path lookups call one stored procedure per object kind and return
' the DocPath column, handing DocPathAlt back through a ByRef argument. The group, path and
' logging methods share the single MDataConn connection, so OpenConnection must run before them;
' GetDocumentFileName is the one lookup that creates and opens it by itself. The logging methods
' run one stored procedure call per nonzero object id.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

Imports JalneVan.Business
Imports JalneVan.Interfaces
Imports JalneVan.Encryption
Imports JalneVan.Models
Imports JalneVan.FBEnumerations
Imports JalneVan.My.Resources

Namespace Data


  Partial Public Class SQL_7_5
    Inherits BaseData
    Implements ISerializable, iGetAppliedGroup

#Region "Private Declarations"
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Builds one command from report.Source and report.Type and adds an input parameter for each
    ''' usable report parameter, plus a second one when a range end value is given. It then fills a
    ''' DataSet named after the report over a new connection made from MConnection, so it does not
    ''' depend on OpenConnection or on the state of MDataConn.
    ''' </summary>
    Public Overrides Function RunReport(report As Report) As DataSet
      Using cmd As New SqlCommand
        ' ------------------------------------------------------------------
        ' *** Deprecated - As of FB 7.4 "Text" report type no longer exists
        ' ------------------------------------------------------------------
        If report.Type = CommandType.Text Then
          ' Text-typed reports are rejected before any parameter work is done, so only the other
          ' CommandType values ever reach the database.
          Throw New FBException("Report Type Test is no longer supported")
        End If

        ' Populate the parameters for the query.
        For Each p As ReportParm In report.ReportParms
          ' FieldList parameters and parameters flagged Skip get no SQL parameter at all, so the
          ' FieldList case in the Select below is never reached from here.
          If p.Type <> ReportParmType.FieldList AndAlso Not p.Skip Then
            ' VarChar stays in place for every type the Select leaves alone, such as
            ' ObjectCheckBoxList and GroupListUserSelection.
            Dim pDataType As SqlDbType = SqlDbType.VarChar

            ' Convert ReportParmType (JalneVan data type) to SqlDbType (ADO.NET data type).
            Select Case p.Type
              Case ReportParmType.CheckBox
                pDataType = SqlDbType.Bit
              Case ReportParmType.DateField
                pDataType = SqlDbType.DateTime
              Case ReportParmType.Number
                pDataType = SqlDbType.Int
              Case ReportParmType.OptionList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.ProjectList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.ProjectListFieldSelection
                pDataType = SqlDbType.Int
              Case ReportParmType.ReasonList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.RouteList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.ProjectListRouteSelection
                pDataType = SqlDbType.Int
              Case ReportParmType.RouteStepList
                pDataType = SqlDbType.Int
              Case ReportParmType.Text
                pDataType = SqlDbType.VarChar
              Case ReportParmType.Unknown
                pDataType = SqlDbType.VarChar
              Case ReportParmType.UserList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.EntityTypeList
                pDataType = SqlDbType.VarChar
              Case ReportParmType.ActivityTypeList
                pDataType = SqlDbType.Int
              Case ReportParmType.FieldList
                ' Nothing
              Case ReportParmType.ObjectCheckBoxList
                ' Nothing
              Case ReportParmType.GroupListUserSelection
                ' Nothing
            End Select

            Try
              ' Adding all params as varchar to account for defaults such as "All".
              If p.Value.Contains(",") Then
                ' A comma marks a multi-value list such as "3,7,9", which cannot bind as Int or
                ' Bit, so the type goes back to VarChar whatever the mapping chose. For example,
                ' ProjectListFieldSelection maps to Int, but the value "3,7" turns it into
                ' VarChar.
                pDataType = SqlDbType.VarChar
              End If
              ' A narrow override for one report by its name: an ActivityTypeList value containing
              ' "default" is sent as VarChar instead of the Int chosen above.
              If p.Value.Contains("default") And report.Name.Equals("Document Activity Report") And p.Type.Equals(ReportParmType.ActivityTypeList) Then
                pDataType = SqlDbType.VarChar
              End If

              ' Add the parameter and set the value.
              cmd.Parameters.Add(p.Name, pDataType, p.Size)
            Catch ex As Exception
              ' Any exception in the block above lands here, including one from calling Contains
              ' on a Nothing Value. The parameter is then added without a size, keeping the
              ' pDataType reached so far.
              cmd.Parameters.Add(p.Name, pDataType)
            End Try

            ' Conversion errors are swallowed, so a bad value leaves the parameter without a value
            ' and the report still runs. For example, a DateField holding "abc" is not numeric,
            ' and Convert.ToDateTime throws.
            Try
              ' An empty value leaves the parameter's Value unassigned.
              If p.Value <> String.Empty Then
                Select Case p.Type
                  ' For these types a comma list goes through as the raw string and numeric text
                  ' becomes a Decimal. Other text is set only for DateField. For example, a
                  ' UserList value of "All" is not numeric and is not a date, so its Value stays
                  ' unassigned.
                  Case ReportParmType.Number, ReportParmType.DateField, ReportParmType.UserList, ReportParmType.ProjectList, ReportParmType.RouteList, ReportParmType.ProjectListFieldSelection, ReportParmType.ProjectListRouteSelection, ReportParmType.RouteStepList
                    If p.Value.Contains(",") Then
                      cmd.Parameters(p.Name).Value = p.Value
                    ElseIf IsNumeric(p.Value) Then
                      cmd.Parameters(p.Name).Value = Convert.ToDecimal(p.Value)
                    ElseIf p.Type = ReportParmType.DateField Then
                      cmd.Parameters(p.Name).Value = Convert.ToDateTime(p.Value)
                    End If
                  Case ReportParmType.CheckBox
                    If IsNumeric(p.Value) Then
                      ' Numeric text becomes a Boolean: "0" gives False, and "1" or "-1" gives
                      ' True. Non-numeric text such as "true" leaves the value unassigned.
                      cmd.Parameters(p.Name).Value = (CLng(p.Value) <> 0)
                    End If
                  Case Else
                    ' Every other type, including the VarChar list types not named above, receives
                    ' the string exactly as entered.
                    cmd.Parameters(p.Name).Value = p.Value
                End Select
              End If
            Catch
            End Try

            ' Looks the parameter up by name, so it depends on one of the two Add calls above
            ' having succeeded.
            cmd.Parameters(p.Name).Direction = ParameterDirection.Input

            ' Used for range searches (looking for values between two 
            ' parameters such as dates). 
            If p.TOParmName <> String.Empty And p.TOParmValue <> String.Empty Then
              ' The range end parameter reuses the start parameter's pDataType and Size. A comma
              ' in the start value therefore also makes the end parameter VarChar. For example, a
              ' DateField with Value "1/1" and TOParmValue "1/31" yields two DateTime parameters.
              Try
                cmd.Parameters.Add(p.TOParmName, pDataType, p.Size)
              Catch ex As Exception
                cmd.Parameters.Add(p.TOParmName, pDataType)
              End Try

              ' The conversion rules repeat those for the start value exactly and are applied to
              ' TOParmValue, with failures again leaving the value unassigned.
              Try
                If p.TOParmValue <> String.Empty Then
                  Select Case p.Type
                    Case ReportParmType.Number, ReportParmType.DateField, ReportParmType.UserList, ReportParmType.ProjectList, ReportParmType.RouteList, ReportParmType.ProjectListFieldSelection, ReportParmType.ProjectListRouteSelection, ReportParmType.RouteStepList
                      If p.TOParmValue.Contains(",") Then
                        cmd.Parameters(p.TOParmName).Value = p.TOParmValue
                      ElseIf IsNumeric(p.TOParmValue) Then
                        cmd.Parameters(p.TOParmName).Value = Convert.ToDecimal(p.TOParmValue)
                      ElseIf p.Type = ReportParmType.DateField Then
                        cmd.Parameters(p.TOParmName).Value = Convert.ToDateTime(p.TOParmValue)
                      End If
                    Case ReportParmType.CheckBox
                      If IsNumeric(p.TOParmValue) Then
                        cmd.Parameters(p.TOParmName).Value = (CLng(p.TOParmValue) <> 0)
                      End If
                    Case Else
                      cmd.Parameters(p.TOParmName).Value = p.TOParmValue
                  End Select
                End If
              Catch
              End Try

              cmd.Parameters(p.TOParmName).Direction = ParameterDirection.Input
            End If
          End If
        Next

        ' Create the connection and the data adapter. The adapter is
        ' used to fill the dataset for the given query. 
        Using conn As New SqlConnection(MConnection)
          ' This connection belongs to the Using block and is closed when the method leaves it, so
          ' the shared MDataConn is neither needed nor touched.
          conn.Open()
          cmd.Connection = conn
          cmd.CommandTimeout = MCommandTimeout
          ' report.Type becomes the command type, so Source is read as a procedure name when Type
          ' is StoredProcedure.
          cmd.CommandType = report.Type
          cmd.CommandText = report.Source

          Using adapt As New SqlDataAdapter(cmd)
            Using ds As New DataSet(report.Name)
              ' Fill adds one table to the DataSet for each result set the source returns.
              adapt.Fill(ds)
              Return ds
            End Using
          End Using
        End Using
      End Using
    End Function
#End Region

#Region "iGetAppliedGroups"
    ''' <summary>
    ''' Calls FB_AppliedGroupData with the filter's UserID on the shared MDataConn, so the
    ''' connection must already be set up. It hands the command to FillDataSet_Int with the table
    ''' name "Groups", the code 7001 and the group error message.
    ''' </summary>
    Public Function Get_AppliedGroupData(groups As GroupCollection) As System.Data.DataSet Implements iGetAppliedGroup.Get_AppliedGroupData
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_AppliedGroupData"

        ' Add and set call parameters.
        cmd.Parameters.Add("UserID", SqlDbType.Int)
        cmd.Parameters("UserID").Direction = ParameterDirection.Input
        cmd.Parameters("UserID").Value = groups.Filter.UserID

        Return FillDataSet_Int(cmd, groups.Filter, "Groups", 7001, ErrorMsgs_SQL.Populating_Groups)
      End Using
    End Function

    ''' <summary>
    ''' Has the same shape and the same FillDataSet_Int arguments as Get_AppliedGroupData but calls
    ''' FB_UserGroupsAndProjects, and it is not part of the iGetAppliedGroup interface.
    ''' </summary>
    Public Function Get_UserGroupsAndProjects(groups As GroupCollection) As DataSet
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_UserGroupsAndProjects"

        ' Add and set call parameters.
        cmd.Parameters.Add("UserID", SqlDbType.Int)
        cmd.Parameters("UserID").Direction = ParameterDirection.Input
        cmd.Parameters("UserID").Value = groups.Filter.UserID

        Return FillDataSet_Int(cmd, groups.Filter, "Groups", 7001, ErrorMsgs_SQL.Populating_Groups)
      End Using
    End Function
#End Region

#Region "Connection"
    ''' <summary>
    ''' Returns False when no connection object exists yet, instead of failing on a Nothing
    ''' reference.
    ''' </summary>
    Public Overrides ReadOnly Property IsOpen() As Boolean
      Get
        If MDataConn Is Nothing Then
          Return False
        Else
          Return MDataConn.State = ConnectionState.Open
        End If
      End Get
    End Property

    ''' <summary>
    ''' Creates MDataConn on first use and opens it if it is not open. It returns True only when
    ''' this call did the opening, and False when the connection was already open. Failures while
    ''' creating or opening are wrapped in an FBException with Data_Conn_Failed.
    ''' </summary>
    Public Overrides Function OpenConnection() As Boolean
      If MDataConn Is Nothing Then
        Try
          MDataConn = New SqlConnection(MConnection)
        Catch ex As Exception
          Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Failed, ex, Nothing)
        End Try
      End If

      If MDataConn.State <> ConnectionState.Open Then
        Try
          MDataConn.Open()

        Catch ex As Exception
          Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Failed, ex, Nothing)
        End Try

        Return True
      End If

      Return False
    End Function

    ''' <summary>
    ''' Closes, disposes and clears the field so the next OpenConnection builds a fresh connection.
    ''' It returns True even when there was nothing to close.
    ''' </summary>
    Public Overrides Function CloseConnection() As Boolean
      If Not (MDataConn Is Nothing) Then
        MDataConn.Close()
        MDataConn.Dispose()
        MDataConn = Nothing
      End If
      Return True
    End Function
#End Region

#Region "Paths"
    ''' <summary>
    ''' The only path lookup that creates and opens MDataConn itself, and it leaves the connection
    ''' open afterwards. An open failure here is not wrapped in FBException. The lookup key is
    ''' document.OriginID, not a plain document id.
    ''' </summary>
    Public Overrides Function GetDocumentFileName(document As Document, ByRef docLocAlt As String) As String
      Using cmd As New SqlCommand
        ' Open the connection if it hasn't been opened yet.
        If MDataConn Is Nothing Then
          Try
            MDataConn = New SqlConnection(MConnection)
          Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Data_Conn_Failed, ex)
          End Try
        End If

        If MDataConn.State <> ConnectionState.Open Then
          MDataConn.Open()
        End If

        ' Set the command properties.
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Document_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("DocumentID", SqlDbType.Int)
        cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
        cmd.Parameters("DocumentID").Value = document.OriginID

        ' Stays empty when the procedure returns no row or a null DocPath, so callers get
        ' String.Empty rather than Nothing in those cases.
        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            ' Only the first row is read; any further rows from the procedure are ignored.
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            ' docLocAlt is overwritten only for a non-null DocPathAlt; otherwise it keeps whatever
            ' value the caller passed in.
            If Not IsDBNull(dr("DocPathAlt")) Then
              docLocAlt = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Follows the same lookup as GetDocumentFileName, keyed by DocumentSigID, but it uses
    ''' MDataConn as it is, so OpenConnection must have run first.
    ''' </summary>
    Public Overrides Function GetDocumentSigFileName(documentSig As DocumentSig, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_DocumentSig_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("DocumentSigID", SqlDbType.Int)
        cmd.Parameters("DocumentSigID").Direction = ParameterDirection.Input
        cmd.Parameters("DocumentSigID").Value = documentSig.DocumentSigID

        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            ' altLoc keeps the caller's value when the row has no DocPathAlt.
            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Runs the same path lookup through FB_Eform_GetPath keyed by EformID, using an MDataConn that
    ''' must already be open.
    ''' </summary>
    Public Overrides Function GetEformFileName(eform As Eform, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Eform_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("EformID", SqlDbType.Int)
        cmd.Parameters("EformID").Direction = ParameterDirection.Input
        cmd.Parameters("EformID").Value = eform.EformID

        ' Returns String.Empty when there is no row or when DocPath is null.
        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Runs the same path lookup through FB_Overlay_GetPath keyed by OverlayID, with the same
    ''' open-connection requirement.
    ''' </summary>
    Public Overrides Function GetOverlayFileName(overlay As Overlay, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Overlay_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("OverlayID", SqlDbType.Int)
        cmd.Parameters("OverlayID").Direction = ParameterDirection.Input
        cmd.Parameters("OverlayID").Value = overlay.OverlayID

        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Runs the same path lookup through FB_Page_GetPath keyed by PageID. altLoc changes only for a
    ''' non-null DocPathAlt.
    ''' </summary>
    Public Overrides Function GetPageFileName(page As Page, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Page_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("PageID", SqlDbType.Int)
        cmd.Parameters("PageID").Direction = ParameterDirection.Input
        cmd.Parameters("PageID").Value = page.PageID

        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Runs the same path lookup through FB_Stamp_GetPath keyed by StampID, using the shared
    ''' connection.
    ''' </summary>
    Public Overrides Function GetStampFileName(stamp As Stamp, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Stamp_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("StampID", SqlDbType.Int)
        cmd.Parameters("StampID").Direction = ParameterDirection.Input
        cmd.Parameters("StampID").Value = stamp.StampID

        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function

    ''' <summary>
    ''' Runs the same path lookup through FB_Template_GetPath keyed by TemplateID. Like the others
    ''' apart from GetDocumentFileName, it needs MDataConn already open.
    ''' </summary>
    Public Overrides Function GetTemplateFileName(template As Template, ByRef altLoc As String) As String
      Using cmd As New SqlCommand
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Template_GetPath"

        ' Add and set call parameters.
        cmd.Parameters.Add("TemplateID", SqlDbType.Int)
        cmd.Parameters("TemplateID").Direction = ParameterDirection.Input
        cmd.Parameters("TemplateID").Value = template.TemplateID

        Dim docLoc As String = String.Empty
        Using dr As SqlDataReader = cmd.ExecuteReader
          If dr.HasRows Then
            dr.Read()

            If Not IsDBNull(dr("DocPath")) Then
              docLoc = CStr(dr("DocPath"))
            End If

            If Not IsDBNull(dr("DocPathAlt")) Then
              altLoc = CStr(dr("DocPathAlt"))
            End If
          End If
        End Using

        Return docLoc
      End Using
    End Function
#End Region

#Region "Activity"
    ''' <summary>
    ''' Passes the input straight to Encryption.Standard.HashString.
    ''' </summary>
    Private Function PasswordHash(inString As String) As String
      Return Encryption.Standard.HashString(inString)
    End Function

    Public Overrides Sub CallActivity(code As Integer, activity As String)
      ' Nothing
    End Sub

    ''' <summary>
    ''' Calls the full overload with an empty comment string.
    ''' </summary>
    Public Overrides Function LogObjectActivity(objectId As Long(), objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, activityType As FBEnumerations.ObjectActivityType) As Boolean
      Return LogObjectActivity(objectId, objectType, userId, activityDate, activityType, String.Empty)
    End Function

    ''' <summary>
    ''' Picks the stored procedure and its parameter set from the object type. Only Document and
    ''' Page are logged; every other type returns False before any database call. The parameters are
    ''' defined once and reused for every id, with one ExecuteNonQuery per nonzero id on MDataConn.
    ''' The method returns True even when the array is empty or holds only zeros.
    ''' </summary>
    Public Overrides Function LogObjectActivity(objectId As Long(), objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, activityType As FBEnumerations.ObjectActivityType, comments As String) As Boolean
      Using cmd As New SqlClient.SqlCommand

        ' Set the command properties.
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure

        ' Set the appropriate stored procedure depending on the object 
        ' type and add the appropriate parameters.
        Select Case objectType
          Case FBEnumerations.ObjectType.Document
            cmd.CommandText = "FB_Log_DocView"
            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("UserID", SqlDbType.Int)
            cmd.Parameters("UserID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("ActivityDate", SqlDbType.DateTime)
            cmd.Parameters("ActivityDate").Direction = ParameterDirection.Input
            cmd.Parameters.Add("ActivityType", SqlDbType.Int)
            cmd.Parameters("ActivityType").Direction = ParameterDirection.Input
            cmd.Parameters.Add("Comments", SqlDbType.VarChar, 2000)
            cmd.Parameters("Comments").Direction = ParameterDirection.Input
          Case FBEnumerations.ObjectType.Page
            cmd.CommandText = "FB_Log_PageView"
            cmd.Parameters.Add("PageID", SqlDbType.Int)
            cmd.Parameters("PageID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("UserID", SqlDbType.Int)
            cmd.Parameters("UserID").Direction = ParameterDirection.Input
            cmd.Parameters.Add("ActivityDate", SqlDbType.DateTime)
            cmd.Parameters("ActivityDate").Direction = ParameterDirection.Input
            cmd.Parameters.Add("ActivityType", SqlDbType.Int)
            cmd.Parameters("ActivityType").Direction = ParameterDirection.Input
            cmd.Parameters.Add("Comments", SqlDbType.VarChar, 2000)
            cmd.Parameters("Comments").Direction = ParameterDirection.Input
          Case FBEnumerations.ObjectType.Folder
            ' Not implemented
            Return False
          Case FBEnumerations.ObjectType.Project
            ' Not implemented
            Return False
          Case FBEnumerations.ObjectType.User
            ' Not implemented
            Return False
          Case FBEnumerations.ObjectType.Application
            ' Not implemented
            Return False
          Case Else
            ' Unknown object type
            Return False
        End Select

        ' Log the activity for the specified objects ID.
        For Each id As Long In objectId
          ' A zero id is skipped with no row written, and the loop moves on to the next id.
          If id <> 0 Then
            ' Set the parameter values.
            Select Case objectType
              Case FBEnumerations.ObjectType.Document
                ' Only the id changes between loop passes; the other values are assigned again
                ' each time but stay the same.
                cmd.Parameters("DocumentID").Value = id
                cmd.Parameters("UserID").Value = userId
                cmd.Parameters("ActivityDate").Value = activityDate
                cmd.Parameters("ActivityType").Value = activityType
                cmd.Parameters("Comments").Value = comments
              Case FBEnumerations.ObjectType.Page
                cmd.Parameters("PageID").Value = id
                cmd.Parameters("UserID").Value = userId
                cmd.Parameters("ActivityDate").Value = activityDate
                cmd.Parameters("ActivityType").Value = activityType
                cmd.Parameters("Comments").Value = comments
              Case Else
                ' Unknown object type
                Return False
            End Select

            cmd.ExecuteNonQuery()
          End If
        Next
      End Using
      Return True
    End Function

    ''' <summary>
    ''' Encrypts the string with the TripleDES type's EncryptString and Base64-encodes the resulting
    ''' bytes so they fit the VarChar SecureData parameter.
    ''' </summary>
    Private Function GenerateSecureData(combinedString As String) As String
      Dim tdes As New TripleDES
      Dim hashed As Byte() = tdes.EncryptString(combinedString)
      Return Convert.ToBase64String(hashed)
    End Function

    ''' <summary>
    ''' Writes one FB_Activity_Save row for each nonzero id on the shared MDataConn. Each row
    ''' carries a SecureData value built from that row's own fields, and the method returns True
    ''' once the loop finishes.
    ''' </summary>
    Public Overrides Function LogActivityAudit(objectId As Long(), objectType As FBEnumerations.ObjectType, userId As Long, activityDate As Date, actionType As FBEnumerations.ChangeLogType, activitySource As String) As Boolean

      Using cmd As New SqlClient.SqlCommand

        ' Set the command properties.
        cmd.Connection = MDataConn
        cmd.CommandTimeout = MCommandTimeout
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "FB_Activity_Save"

        ' Add the parameters.
        cmd.Parameters.Add("UserID", SqlDbType.Int)
        cmd.Parameters("UserID").Direction = ParameterDirection.Input
        cmd.Parameters.Add("EntityTypeID", SqlDbType.Int)
        cmd.Parameters("EntityTypeID").Direction = ParameterDirection.Input
        cmd.Parameters.Add("EntityID", SqlDbType.Int)
        cmd.Parameters("EntityID").Direction = ParameterDirection.Input
        cmd.Parameters.Add("ActivityDate", SqlDbType.DateTime)
        cmd.Parameters("ActivityDate").Direction = ParameterDirection.Input
        cmd.Parameters.Add("ActionID", SqlDbType.Int)
        cmd.Parameters("ActionID").Direction = ParameterDirection.Input
        cmd.Parameters.Add("ActivitySource", SqlDbType.VarChar, 1024)
        cmd.Parameters("ActivitySource").Direction = ParameterDirection.Input
        ' A size of -1 declares the parameter as varchar(max), so the Base64 text length is not
        ' capped by the parameter.
        cmd.Parameters.Add("SecureData", SqlDbType.VarChar, -1)
        cmd.Parameters("SecureData").Direction = ParameterDirection.Input

        ' Log the activity for the specified object IDs.
        For Each id As Long In objectId
          If id <> 0 Then
            ' Set the parameter values.
            cmd.Parameters("EntityTypeID").Value = objectType
            cmd.Parameters("EntityID").Value = id
            cmd.Parameters("UserID").Value = userId
            cmd.Parameters("ActivityDate").Value = activityDate
            cmd.Parameters("ActionID").Value = actionType
            cmd.Parameters("ActivitySource").Value = activitySource

            ' Generate the secure data 
            Dim combinedString As String = CInt(objectType).ToString & "_" & id.ToString & "_" & userId.ToString & "_" & activityDate.ToString & "_" & CInt(actionType).ToString & "_" & activitySource
            cmd.Parameters("SecureData").Value = GenerateSecureData(combinedString)

            ' Runs once per id, so an array of three nonzero ids writes three audit rows.
            cmd.ExecuteNonQuery()
          End If
        Next

      End Using
      Return True
    End Function

    Public Overrides Function LogActivityAudit(objectId As Long, objectType As JalneVan.FBEnumerations.ObjectType, userId As Long, activityDate As Date, actionType As FBEnumerations.ChangeLogType, activitySource As String) As Boolean
      ' ids(1) creates two slots; the second stays 0 and is skipped by the id <> 0 check in the
      ' array overload, so exactly one row is written for a nonzero objectId.
      Dim ids(1) As Long
      ids(0) = objectId
      Return LogActivityAudit(ids, objectType, userId, activityDate, actionType, activitySource)
    End Function

#End Region


  End Class


End Namespace
