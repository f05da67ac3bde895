Imports System.Data.SqlClient
Imports JalneVan.Interfaces

Namespace Data
  Partial Public Class SQL_7_5
    Inherits BaseData
    Implements System.Runtime.Serialization.ISerializable
    Implements iGetAppliedGroup


#Region "Properties"

#End Region

    ''' <summary>
    ''' Lists overlays through FB_Overlay_List. Parameters are bound by name, so each name must
    ''' match a parameter of the procedure, but the order of the Add calls does not matter.
    ''' </summary>
    Public Overrides Function GetCollection_Overlays(ByVal overlays As OverlayCollection) As DataSet

      ' The Using block owns only the command. MDataConn is a connection held by the class, and
      ' disposing the command at End Using does not close or dispose it. Each list method below
      ' has this same shape: build a command, bind filter values by name, then hand the command to
      ' FillDataSet_Int.
      Using Command As New SqlCommand
        Command.Connection = MDataConn
        ' CommandTimeout is in seconds, and 0 means the call waits without limit. Each list here
        ' takes the class-wide MCommandTimeout rather than a timeout of its own.
        Command.CommandTimeout = MCommandTimeout
        ' With CommandType.StoredProcedure, CommandText holds only the procedure name and the
        ' filter values travel as a separate parameter list. No filter text is spliced into the
        ' SQL itself.
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Overlay_List"

        'Add Paramaters
        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        ' Input is also the direction a new SqlParameter starts with, so each such line restates
        ' the default. The value goes to the procedure, and nothing is read back from any
        ' parameter after the call.
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        ' The collection indexer finds the parameter by name, so the name must be spelled the same
        ' in the Add call and in the two lines after it. A mismatch throws
        ' IndexOutOfRangeException here, before the procedure runs.
        Command.Parameters("ProjectID").Value = overlays.Filter.ProjectID

        Command.Parameters.Add("OverlayID", SqlDbType.Int)
        Command.Parameters("OverlayID").Direction = ParameterDirection.Input
        ' Each ID is sent exactly as the filter holds it. No value is treated here as meaning no
        ' filter, so how a zero or default ID is read is left to the procedure.
        Command.Parameters("OverlayID").Value = overlays.Filter.OverlayID

        ' The VarChar size applies to text as it is sent, so a DividerName longer than 250
        ' characters reaches the procedure cut to its first 250.
        Command.Parameters.Add("DividerName", SqlDbType.VarChar, 250)
        Command.Parameters("DividerName").Direction = ParameterDirection.Input
        ' A filter property that is Nothing leaves its parameter unsent, so the procedure's
        ' default applies or the call fails. Only DBNull.Value sends a SQL NULL.
        Command.Parameters("DividerName").Value = overlays.Filter.DividerName

        Command.Parameters.Add("PageNumber", SqlDbType.Int)
        Command.Parameters("PageNumber").Direction = ParameterDirection.Input
        ' Values for Int parameters are converted to the declared type when the command runs, not
        ' when they are assigned. A filter value that cannot become a 32-bit integer makes the
        ' execution fail rather than this line.
        Command.Parameters("PageNumber").Value = overlays.Filter.PageNumber

        Command.Parameters.Add("DocumentID", SqlDbType.Int)
        Command.Parameters("DocumentID").Direction = ParameterDirection.Input
        Command.Parameters("DocumentID").Value = overlays.Filter.DocumentID

        ' A value longer than the size given here is cut to 4000 characters when sent. A long ID
        ' list can therefore lose its last IDs or end in the middle of one.
        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        ' Joins the IDs with a comma after each one, trailing comma included: IDs 3, 17 and 42
        ' give "3,17,42,". An empty list gives an empty string, which is still sent as a value
        ' rather than left out.
        Dim multiString As String = String.Empty
        ' When MultiIDs is empty, the loop runs from 0 To -1 and is never entered, so the empty
        ' string is kept. When MultiIDs is Nothing, reading Count throws NullReferenceException
        ' before any query is sent.
        For i As Integer = 0 To overlays.Filter.MultiIDs.Count - 1
          ' The & operator turns each element into its string form before appending it, so the
          ' element type's conversion to String decides the text that reaches the procedure.
          multiString &= overlays.Filter.MultiIDs(i) & ","
        Next
        ' Worked cap: a five-digit ID takes six characters with its comma, so 666 of them fill
        ' 3996 characters. The 667th ID then arrives as only its first four digits, with no
        ' trailing comma.
        Command.Parameters("MultiID").Value = multiString

        ' The return sits inside the Using, so the command is disposed only after the data set has
        ' been filled. Each list in this class passes its own number and message to
        ' FillDataSet_Int.
        Return FillDataSet_Int(Command, overlays.Filter, "Overlays", 27001, My.Resources.ErrorMsgs_SQL.Populating_Overlays)
      End Using
    End Function

    ''' <summary>
    ''' Lists pages through FB_Page_List. MultiID is joined and capped the same way as for overlays.
    ''' </summary>
    Public Overrides Function GetCollection_Pages(ByVal pages As PageCollection) As DataSet

      ' The set-up matches the overlay list. Only the procedure name, the bound filter fields, and
      ' the values passed to FillDataSet_Int differ.
      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Page_List"

        'Add Paramaters
        Command.Parameters.Add("PageID", SqlDbType.Int)
        Command.Parameters("PageID").Direction = ParameterDirection.Input
        ' PageID and DocumentID are both sent on each call, so how the two combine when both are
        ' set is decided inside FB_Page_List, not here.
        Command.Parameters("PageID").Value = pages.Filter.PageID

        Command.Parameters.Add("DocumentID", SqlDbType.Int)
        Command.Parameters("DocumentID").Direction = ParameterDirection.Input
        Command.Parameters("DocumentID").Value = pages.Filter.DocumentID

        Command.Parameters.Add("Status", SqlDbType.Int)
        Command.Parameters("Status").Direction = ParameterDirection.Input
        ' Status goes out as an Int, like the IDs. This method does not map status values in any
        ' way.
        Command.Parameters("Status").Value = pages.Filter.Status

        ' A longer extension is cut to 10 characters when sent.
        Command.Parameters.Add("Extension", SqlDbType.VarChar, 10)
        Command.Parameters("Extension").Direction = ParameterDirection.Input
        ' Worked cap: an 11-character extension such as "extension12" would reach the procedure as
        ' "extension1".
        Command.Parameters("Extension").Value = pages.Filter.Extension

        Command.Parameters.Add("PageNumber", SqlDbType.Int)
        Command.Parameters("PageNumber").Direction = ParameterDirection.Input
        ' The procedure's PageNumber parameter takes the filter's Number property.
        Command.Parameters("PageNumber").Value = pages.Filter.Number

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiString As String = String.Empty
        ' The same join loop as in the overlay list, applied to the page filter's own MultiIDs.
        For i As Integer = 0 To pages.Filter.MultiIDs.Count - 1
          multiString &= pages.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiString

        ' This call uses the table name "Pages" and the number 66001 in place of the overlay
        ' values.
        Return FillDataSet_Int(Command, pages.Filter, "Pages", 66001, My.Resources.ErrorMsgs_SQL.Populating_Pages)
      End Using
    End Function

    ''' <summary>
    ''' Lists passwords through FB_Password_List, with paging and sort values passed to the
    ''' procedure as they are.
    ''' </summary>
    Public Overrides Function GetCollection_Passwords(ByVal passwords As PasswordCollection) As DataSet


      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Password_List"

        'Add Paramaters
        Command.Parameters.Add("UserID", SqlDbType.Int)
        Command.Parameters("UserID").Direction = ParameterDirection.Input
        ' UserID is the only single-ID value this list sends. Any wider selection comes through
        ' MultiID and the range values.
        Command.Parameters("UserID").Value = passwords.Filter.UserID

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiString As String = String.Empty
        For i As Integer = 0 To passwords.Filter.MultiIDs.Count - 1
          multiString &= passwords.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiString


        Command.Parameters.Add("RangeBegin", SqlDbType.Int)
        Command.Parameters("RangeBegin").Direction = ParameterDirection.Input
        ' RangeBegin and RangeLength are passed through unchecked. No sign, bound or overflow test
        ' happens here, so their meaning and limits rest with FB_Password_List.
        Command.Parameters("RangeBegin").Value = passwords.Filter.RangeBegin

        Command.Parameters.Add("RangeLength", SqlDbType.Int)
        Command.Parameters("RangeLength").Direction = ParameterDirection.Input
        Command.Parameters("RangeLength").Value = passwords.Filter.RangeLength

        ' Sort is capped at 2000 characters by the parameter size, so a longer sort text arrives
        ' cut short.
        Command.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
        Command.Parameters("Sort").Direction = ParameterDirection.Input
        ' Sort travels as a parameter value, not as part of CommandText. Any use of it as a sort
        ' order happens inside the procedure.
        Command.Parameters("Sort").Value = passwords.Filter.Sort

        ' This call uses the table name "Passwords" and the number 22001.
        Return FillDataSet_Int(Command, passwords.Filter, "Passwords", 22001, My.Resources.ErrorMsgs_SQL.Populating_Passwords)
      End Using
    End Function

    ''' <summary>
    ''' Lists plugins through FB_Plugin_List. Every flag except IncludeGlobal is passed through
    ''' exactly as the filter holds it.
    ''' </summary>
    Public Overrides Function GetCollection_Plugins(ByVal plugins As PluginCollection) As DataSet


      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Plugin_List"

        'Add Paramaters
        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        ' ProjectID is the first value the plugin list sends. Like the others, it is bound by
        ' name, so its place in the Add sequence has no effect.
        Command.Parameters("ProjectID").Value = plugins.Filter.ProjectID

        Command.Parameters.Add("IncludeGlobal", SqlDbType.Int)
        ' IIf yields an Object, so the 1 or 0 is boxed before it is stored in Value. Both branches
        ' are constants, so evaluating them both has no side effect.
        Command.Parameters("IncludeGlobal").Direction = ParameterDirection.Input
        ' IncludeGlobal is declared as Int, so the Boolean is turned into 1 or 0 here. The Bit
        ' parameters in the other lists take the Boolean as it is.
        Command.Parameters("IncludeGlobal").Value = IIf(plugins.Filter.IncludeGlobal, 1, 0)

        Command.Parameters.Add("PluginID", SqlDbType.Int)
        Command.Parameters("PluginID").Direction = ParameterDirection.Input
        Command.Parameters("PluginID").Value = plugins.Filter.PluginID

        Command.Parameters.Add("Name", SqlDbType.VarChar, 50)
        Command.Parameters("Name").Direction = ParameterDirection.Input
        ' The procedure's Name parameter takes the filter's PluginName. Text longer than 50
        ' characters is cut to 50 when sent.
        Command.Parameters("Name").Value = plugins.Filter.PluginName

        Command.Parameters.Add("Rights", SqlDbType.Int)
        Command.Parameters("Rights").Direction = ParameterDirection.Input
        Command.Parameters("Rights").Value = plugins.Filter.Rights

        Command.Parameters.Add("Hidden", SqlDbType.Int)
        Command.Parameters("Hidden").Direction = ParameterDirection.Input
        ' Hidden and the display and enable flags below are bound as Int. Each filter value goes
        ' out through the runtime's conversion to Int when the command executes, and nothing here
        ' maps it to 1 or 0 first.
        Command.Parameters("Hidden").Value = plugins.Filter.Hidden

        Command.Parameters.Add("Type", SqlDbType.Int)
        Command.Parameters("Type").Direction = ParameterDirection.Input
        Command.Parameters("Type").Value = plugins.Filter.Type

        Command.Parameters.Add("ReplacePage", SqlDbType.Int)
        Command.Parameters("ReplacePage").Direction = ParameterDirection.Input
        Command.Parameters("ReplacePage").Value = plugins.Filter.ReplacePage

        Command.Parameters.Add("ViewerDisplay", SqlDbType.Int)
        Command.Parameters("ViewerDisplay").Direction = ParameterDirection.Input
        Command.Parameters("ViewerDisplay").Value = plugins.Filter.ViewerDisplay

        Command.Parameters.Add("WebViewerDisplay", SqlDbType.Int)
        Command.Parameters("WebViewerDisplay").Direction = ParameterDirection.Input
        Command.Parameters("WebViewerDisplay").Value = plugins.Filter.WebViewerDisplay

        Command.Parameters.Add("FileDetailDisplay", SqlDbType.Int)
        Command.Parameters("FileDetailDisplay").Direction = ParameterDirection.Input
        Command.Parameters("FileDetailDisplay").Value = plugins.Filter.FileDetailDisplay

        Command.Parameters.Add("DropDownDisplay", SqlDbType.Int)
        Command.Parameters("DropDownDisplay").Direction = ParameterDirection.Input
        Command.Parameters("DropDownDisplay").Value = plugins.Filter.DropDownDisplay

        Command.Parameters.Add("EnablePlugin", SqlDbType.Int)
        Command.Parameters("EnablePlugin").Direction = ParameterDirection.Input
        Command.Parameters("EnablePlugin").Value = plugins.Filter.EnablePlugin

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiString As String = String.Empty
        For i As Integer = 0 To plugins.Filter.MultiIDs.Count - 1
          multiString &= plugins.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiString

        ' This call uses the table name "Plugins" and the number 56001.
        Return FillDataSet_Int(Command, plugins.Filter, "Plugins", 56001, My.Resources.ErrorMsgs_SQL.Populating_Plugins)
      End Using
    End Function

    ''' <summary>
    ''' Lists route revisions through FB_ProcessRouteRevision_List. Unlike most lists here, it sends
    ''' no MultiID.
    ''' </summary>
    Public Overrides Function GetCollection_ProcessRouteRevisions(ByVal processRouteRevisions As ProcessRouteRevisionCollection) As DataSet
      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_ProcessRouteRevision_List"

        'Add Paramaters
        Command.Parameters.Add("ProcessRouteRevisionID", SqlDbType.Int)
        Command.Parameters("ProcessRouteRevisionID").Direction = ParameterDirection.Input
        ' ProcessRouteRevisionID, RouteID and PublishedRouteID are each sent as the filter holds
        ' them, with no default handling in this method.
        Command.Parameters("ProcessRouteRevisionID").Value = processRouteRevisions.Filter.ProcessRouteRevisionID

        Command.Parameters.Add("RouteID", SqlDbType.Int)
        Command.Parameters("RouteID").Direction = ParameterDirection.Input
        Command.Parameters("RouteID").Value = processRouteRevisions.Filter.RouteID

        Command.Parameters.Add("PublishedRouteID", SqlDbType.Int)
        Command.Parameters("PublishedRouteID").Direction = ParameterDirection.Input
        Command.Parameters("PublishedRouteID").Value = processRouteRevisions.Filter.PublishedRouteID

        ' LoadDiagram is a Bit, so the filter value is sent as it stands with no 1/0 conversion.
        Command.Parameters.Add("LoadDiagram", SqlDbType.Bit)
        Command.Parameters("LoadDiagram").Direction = ParameterDirection.Input
        Command.Parameters("LoadDiagram").Value = processRouteRevisions.Filter.LoadDiagram

        ' This call uses the table name "ProcessRouteRevisions" and the number 70001.
        Return FillDataSet_Int(Command, processRouteRevisions.Filter, "ProcessRouteRevisions", 70001, My.Resources.ErrorMsgs_SQL.Populating_ProcessRouteRevisions)
      End Using
    End Function

    ''' <summary>
    ''' Lists projects through FB_Project_List. AdminOnly and VisibleOnly are sent as Int, while
    ''' SearchPortal and the two signing flags are sent as Bit.
    ''' </summary>
    Public Overrides Function GetCollection_Projects(ByVal projects As ProjectCollection) As DataSet

      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Project_List"

        'Add Paramaters
        Command.Parameters.Add("UserID", SqlDbType.Int)
        Command.Parameters("UserID").Direction = ParameterDirection.Input
        ' UserID, GroupID and ProjectID all go to FB_Project_List on each call. Setting one does
        ' not stop the others from being sent, so the procedure decides how they combine.
        Command.Parameters("UserID").Value = projects.Filter.UserID

        Command.Parameters.Add("GroupID", SqlDbType.Int)
        Command.Parameters("GroupID").Direction = ParameterDirection.Input
        Command.Parameters("GroupID").Value = projects.Filter.GroupID

        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        Command.Parameters("ProjectID").Value = projects.Filter.ProjectID

        Command.Parameters.Add("Name", SqlDbType.VarChar, 255)
        Command.Parameters("Name").Direction = ParameterDirection.Input
        ' Name is capped at 255 characters and ProjectType, below, at 50, by the same sending rule
        ' as the other VarChar parameters.
        Command.Parameters("Name").Value = projects.Filter.Name

        Command.Parameters.Add("ProjectType", SqlDbType.VarChar, 50)
        Command.Parameters("ProjectType").Direction = ParameterDirection.Input
        Command.Parameters("ProjectType").Value = projects.Filter.ProjectType

        Command.Parameters.Add("AdminOnly", SqlDbType.Int)
        Command.Parameters("AdminOnly").Direction = ParameterDirection.Input
        ' The declared SqlDbType decides the conversion applied to the filter value. Changing
        ' AdminOnly or VisibleOnly from Int to Bit here would change what is sent even if the
        ' filter property stays the same.
        Command.Parameters("AdminOnly").Value = projects.Filter.AdminOnly

        Command.Parameters.Add("VisibleOnly", SqlDbType.Int)
        Command.Parameters("VisibleOnly").Direction = ParameterDirection.Input
        Command.Parameters("VisibleOnly").Value = projects.Filter.VisibleOnly

        Command.Parameters.Add("SearchPortal", SqlDbType.Bit)
        Command.Parameters("SearchPortal").Direction = ParameterDirection.Input
        Command.Parameters("SearchPortal").Value = projects.Filter.SearchPortal

        Command.Parameters.Add("SearchPortalSecurityMode", SqlDbType.Int)
        Command.Parameters("SearchPortalSecurityMode").Direction = ParameterDirection.Input
        ' SearchPortalSecurityMode is an Int sent next to the SearchPortal Bit. Nothing in this
        ' method ties one value to the other.
        Command.Parameters("SearchPortalSecurityMode").Value = projects.Filter.SearchPortalSecurityMode

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiString As String = String.Empty
        For i As Integer = 0 To projects.Filter.MultiIDs.Count - 1
          multiString &= projects.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiString

        Command.Parameters.Add("DocuSignEnabled", SqlDbType.Bit)
        Command.Parameters("DocuSignEnabled").Direction = ParameterDirection.Input
        ' The two signing flags are Bit parameters added after MultiID. Like LoadDiagram, their
        ' filter values are sent with no 1/0 conversion.
        Command.Parameters("DocuSignEnabled").Value = projects.Filter.DocuSignEnabled

        Command.Parameters.Add("HelloSignEnabled", SqlDbType.Bit)
        Command.Parameters("HelloSignEnabled").Direction = ParameterDirection.Input
        Command.Parameters("HelloSignEnabled").Value = projects.Filter.HelloSignEnabled

        ' This call uses the table name "Projects" and the number 2001.
        Return FillDataSet_Int(Command, projects.Filter, "Projects", 2001, My.Resources.ErrorMsgs_SQL.Populating_Projects)
      End Using
    End Function

    ''' <summary>
    ''' Lists records through FB_Record_List. It sends six comma-joined lists, each built and capped
    ''' at 4000 characters on its own, so one long list does not shorten the others.
    ''' </summary>
    Public Overrides Function GetCollection_Record(ByVal records As RecordCollection) As DataSet

      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Record_List"

        'Add Paramaters
        Command.Parameters.Add("RecordID", SqlDbType.Int)
        Command.Parameters("RecordID").Direction = ParameterDirection.Input
        ' RecordID is the single-record value. The six lists below carry the multi-value
        ' selections.
        Command.Parameters("RecordID").Value = records.Filter.RecordID

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        ' Each list is built in its own local string, so IDs from one list cannot leak into
        ' another. A Nothing list among the six throws when its Count is read, before the command
        ' runs.
        Dim multiID As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiIDs.Count - 1
          multiID &= records.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiID

        Command.Parameters.Add("MultiDocumentID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiDocumentID").Direction = ParameterDirection.Input
        Dim multiDocumentId As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiDocumentID.Count - 1
          multiDocumentId &= records.Filter.MultiDocumentID(i) & ","
        Next
        ' Worked example: a MultiDocumentID holding 10 and 20 gives "10,20,". An empty
        ' MultiPolicyID gives "" and is still sent.
        Command.Parameters("MultiDocumentID").Value = multiDocumentId

        Command.Parameters.Add("MultiPolicyID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiPolicyID").Direction = ParameterDirection.Input
        Dim multiPolicyId As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiPolicyID.Count - 1
          multiPolicyId &= records.Filter.MultiPolicyID(i) & ","
        Next
        Command.Parameters("MultiPolicyID").Value = multiPolicyId

        Command.Parameters.Add("MultiFileID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiFileID").Direction = ParameterDirection.Input
        Dim multiFileId As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiFileID.Count - 1
          multiFileId &= records.Filter.MultiFileID(i) & ","
        Next
        Command.Parameters("MultiFileID").Value = multiFileId

        Command.Parameters.Add("MultiProjectID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiProjectID").Direction = ParameterDirection.Input
        Dim MultiProjectId As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiProjectID.Count - 1
          MultiProjectId &= records.Filter.MultiProjectID(i) & ","
        Next
        Command.Parameters("MultiProjectID").Value = MultiProjectId

        Command.Parameters.Add("MultiStatusID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiStatusID").Direction = ParameterDirection.Input
        Dim multiStatusId As String = String.Empty
        For i As Integer = 0 To records.Filter.MultiStatusID.Count - 1
          multiStatusId &= records.Filter.MultiStatusID(i) & ","
        Next
        ' MultiStatusID is the last of the six lists. With all six filled to their caps, one call
        ' carries up to 24000 characters of ID text.
        Command.Parameters("MultiStatusID").Value = multiStatusId

        Command.Parameters.Add("RangeBegin", SqlDbType.Int)
        Command.Parameters("RangeBegin").Direction = ParameterDirection.Input
        ' Paging and sort go through unchanged, as in the password list.
        Command.Parameters("RangeBegin").Value = records.Filter.RangeBegin

        Command.Parameters.Add("RangeLength", SqlDbType.Int)
        Command.Parameters("RangeLength").Direction = ParameterDirection.Input
        Command.Parameters("RangeLength").Value = records.Filter.RangeLength

        Command.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
        Command.Parameters("Sort").Direction = ParameterDirection.Input
        Command.Parameters("Sort").Value = records.Filter.Sort

        ' This call uses the singular table name "Record" and the number 84017.
        Return FillDataSet_Int(Command, records.Filter, "Record", 84017, My.Resources.ErrorMsgs_SQL.Populating_Groups)
      End Using
    End Function

    ''' <summary>
    ''' Lists record notifications through FB_RecordNotification_List. MultiID is joined and capped
    ''' as in the other lists.
    ''' </summary>
    Public Overrides Function GetCollection_RecordNotification(ByVal recordNotifications As RecordNotificationCollection) As DataSet

      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_RecordNotification_List"

        'Add Paramaters
        Command.Parameters.Add("RecordNotificationID", SqlDbType.Int)
        Command.Parameters("RecordNotificationID").Direction = ParameterDirection.Input
        ' RecordNotificationID sits beside MultiID, so a single ID and a list can both be sent in
        ' the same call.
        Command.Parameters("RecordNotificationID").Value = recordNotifications.Filter.RecordNotificationID

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiID As String = String.Empty
        For i As Integer = 0 To recordNotifications.Filter.MultiIDs.Count - 1
          multiID &= recordNotifications.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiID

        Command.Parameters.Add("DocumentID", SqlDbType.Int)
        Command.Parameters("DocumentID").Direction = ParameterDirection.Input
        ' DocumentID and ProjectID are sent as held by the filter, with no default handling in
        ' this method.
        Command.Parameters("DocumentID").Value = recordNotifications.Filter.DocumentID

        Command.Parameters.Add("RecordClassID", SqlDbType.Int)
        Command.Parameters("RecordClassID").Direction = ParameterDirection.Input
        ' The procedure's RecordClassID parameter is filled from the filter's PolicyID.
        Command.Parameters("RecordClassID").Value = recordNotifications.Filter.PolicyID

        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        Command.Parameters("ProjectID").Value = recordNotifications.Filter.ProjectID

        Command.Parameters.Add("DestructionDate", SqlDbType.DateTime)
        ' SQL DateTime stores time in steps of about three milliseconds, so a DestructionDate with
        ' finer precision is rounded when sent.
        Command.Parameters("DestructionDate").Direction = ParameterDirection.Input
        ' SqlDbType.DateTime cannot hold the lowest .NET DateTime values, such as
        ' DateTime.MinValue. Passing one makes the call fail instead of widening the filter.
        Command.Parameters("DestructionDate").Value = recordNotifications.Filter.DestructionDate

        Command.Parameters.Add("RangeBegin", SqlDbType.Int)
        Command.Parameters("RangeBegin").Direction = ParameterDirection.Input
        ' Paging and sort are passed unchecked, as in the other paged lists.
        Command.Parameters("RangeBegin").Value = recordNotifications.Filter.RangeBegin

        Command.Parameters.Add("RangeLength", SqlDbType.Int)
        Command.Parameters("RangeLength").Direction = ParameterDirection.Input
        Command.Parameters("RangeLength").Value = recordNotifications.Filter.RangeLength

        Command.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
        Command.Parameters("Sort").Direction = ParameterDirection.Input
        Command.Parameters("Sort").Value = recordNotifications.Filter.Sort

        ' This call uses the table name "RecordNotification" and the number 84020.
        Return FillDataSet_Int(Command, recordNotifications.Filter, "RecordNotification", 84020, My.Resources.ErrorMsgs_SQL.Populating_Groups)
      End Using
    End Function

    ''' <summary>
    ''' Lists reasons through FB_Reason_List by project, reason and comma-joined ID list.
    ''' </summary>
    Public Overrides Function GetCollection_Reasons(ByVal reasons As ReasonCollection) As DataSet
      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_Reason_List"

        'Add Paramaters
        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        Command.Parameters("ProjectID").Value = reasons.Filter.ProjectID

        Command.Parameters.Add("ReasonID", SqlDbType.Int)
        Command.Parameters("ReasonID").Direction = ParameterDirection.Input
        ' ProjectID and ReasonID are both sent on each call, alongside the joined ID list below.
        Command.Parameters("ReasonID").Value = reasons.Filter.ReasonID

        Command.Parameters.Add("MultiID", SqlDbType.VarChar, 4000)
        Command.Parameters("MultiID").Direction = ParameterDirection.Input
        Dim multiString As String = String.Empty
        For i As Integer = 0 To reasons.Filter.MultiIDs.Count - 1
          multiString &= reasons.Filter.MultiIDs(i) & ","
        Next
        Command.Parameters("MultiID").Value = multiString

        ' This call uses the table name "Reasons" and the number 28001.
        Return FillDataSet_Int(Command, reasons.Filter, "Reasons", 28001, My.Resources.ErrorMsgs_SQL.Populating_Reasons)
      End Using
    End Function

    ''' <summary>
    ''' Lists recycle-bin entries through FB_RecycleBin_List. It sends no MultiID, and Admin is sent
    ''' as Int.
    ''' </summary>
    Public Overrides Function GetCollection_RecycleBin(ByVal recycleBin As RecycleBin) As DataSet
      Using Command As New SqlCommand
        Command.Connection = MDataConn
        Command.CommandTimeout = MCommandTimeout
        Command.CommandType = CommandType.StoredProcedure
        Command.CommandText = "FB_RecycleBin_List"

        'Add Paramaters
        Command.Parameters.Add("ProjectID", SqlDbType.Int)
        Command.Parameters("ProjectID").Direction = ParameterDirection.Input
        Command.Parameters("ProjectID").Value = recycleBin.Filter.ProjectID

        Command.Parameters.Add("UserID", SqlDbType.Int)
        Command.Parameters("UserID").Direction = ParameterDirection.Input
        ' ProjectID and UserID are both sent as the filter holds them, with no default handling in
        ' this method.
        Command.Parameters("UserID").Value = recycleBin.Filter.UserID

        Command.Parameters.Add("Admin", SqlDbType.Int)
        Command.Parameters("Admin").Direction = ParameterDirection.Input
        ' Admin is bound as Int, like AdminOnly in the project list, so the filter value is
        ' converted to Int when the command runs.
        Command.Parameters("Admin").Value = recycleBin.Filter.Admin

        Command.Parameters.Add("RangeBegin", SqlDbType.Int)
        Command.Parameters("RangeBegin").Direction = ParameterDirection.Input
        Command.Parameters("RangeBegin").Value = recycleBin.Filter.RangeBegin

        Command.Parameters.Add("RangeLength", SqlDbType.Int)
        Command.Parameters("RangeLength").Direction = ParameterDirection.Input
        ' RangeLength and RangeBegin are passed unchecked, so their limits rest with
        ' FB_RecycleBin_List.
        Command.Parameters("RangeLength").Value = recycleBin.Filter.RangeLength

        Command.Parameters.Add("Sort", SqlDbType.VarChar, 2000)
        Command.Parameters("Sort").Direction = ParameterDirection.Input
        Command.Parameters("Sort").Value = recycleBin.Filter.Sort

        ' This call uses the table name "RecycleBin" and the number 5001.
        Return FillDataSet_Int(Command, recycleBin.Filter, "RecycleBin", 5001, My.Resources.ErrorMsgs_SQL.Populating_Files)
      End Using
    End Function

  End Class
End Namespace
