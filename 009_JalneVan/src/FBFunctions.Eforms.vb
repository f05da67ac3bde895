' Shared helpers on a partial class that read data through a business object and reshape it for
' callers: running named reports (workflow counts, separator/divider counts), resolving route-step
' user lists, gathering anonymous-visit form data as HTML-encoded JSON, and choosing visible or
' latest eform revisions. Every data access follows one order: build a Report or a filtered
' collection, hand it to the passed business object (WireObject, GetCollection or GetObjectItem),
' then read or trim the result. Report helpers must wire the report before adding parameters and
' calling Run, and collection helpers set every filter before GetCollection. The eform list
' helpers work together: GetParentPublishedChildWebFormList calls GetParentEformList, and the
' business-level GetLatestPublishedRevision filters the candidates before passing them to the
' collection overload. Several list helpers rename the Eform objects they return, so callers get
' decorated names rather than stored ones.
Imports System.Data.Entity
Imports JalneVan.Business
Imports JalneVan.Core.Services
Imports JalneVan.Query
Imports JalneVan.DocManagement
Imports Newtonsoft.Json
Imports System.Web
Imports JalneVan.Core.DAL.User
Imports JalneVan.ProjectLink
Imports JalneVan.Core.Models.ProjectLink
Imports JalneVan.Eform

Partial Public Class FBFunctions

#Region "User"    

#Region "WorkFlow"

    ''' <summary>
    ''' Wires the report to the business object before setting it up, so Run can execute it; the
    ''' user id text is sent unchanged as one text parameter. The DataSet is returned as is, and
    ''' callers must check it for Nothing or no rows.
    ''' </summary>
    Private Shared Function GetWorkflowCountForUsers(ByVal userIds As String, ByVal business As Business.Standard) As DataSet
        Dim report As New Report
        business.WireObject(report)
        report.Name = "FBReport_UserHasAnyWorkflowItems"
        report.Source = "FBReport_UserHasAnyWorkflowItems"

        Dim parm1 As ReportParm = report.ReportParms.AddNew()
        parm1.Name = "@UserIds"
        parm1.Value = userIds
        parm1.Type = FBEnumerations.ReportParmType.Text

        report.Run()
        Return report.DataSet
    End Function

    ''' <summary>
    ''' Reads the WFItemsCount value from the first row of the first table. When nothing comes back
    ''' it returns False, which converts to 0 under the Long return type, so callers can test the
    ''' result against zero.
    ''' </summary>
    Public Shared Function UserHasAnyWorkflowItems(ByVal UserID As Integer, ByVal business As Business.Standard) As Long
        Dim ds As DataSet = GetWorkflowCountForUsers(UserID.ToString(), business)

        ' Requires at least one row in the first table before the count column is read.
        If ds IsNot Nothing AndAlso ds.Tables(0) IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Select() with no filter returns every row of the table; only the first row's count
            ' is used.
            Return ds.Tables(0).Select().FirstOrDefault()("WFItemsCount")
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike the Integer overload, this overload returns the raw DataSet rather than one count, so
    ''' the caller reads whatever rows the report produced.
    ''' </summary>
    Public Shared Function UserHasAnyWorkflowItems(ByVal UserIDs As String, ByVal business As Business.Standard) As DataSet
        Return GetWorkflowCountForUsers(UserIDs, business)
    End Function

#End Region

#Region "User Level"

    ''' <summary>
    ''' Finds users whose DisplayName filter matches the given text and returns the first match's
    ''' GetDisplayName. When none match, the input text is returned unchanged, so the caller always
    ''' gets a printable value. The Using block disposes the collection on both return paths.
    ''' </summary>
    Public Shared Function GetUserDisplayName(ByVal username As String, ByVal business As Business.Standard) As String
        Using UserCollection As New UserCollection
            UserCollection.Filter = New JalneVan.Filter.UserFilter
            UserCollection.Filter.DisplayName = username
            business.GetCollection(UserCollection)
            If UserCollection.Count = 0 Then Return username
            Return UserCollection(0).GetDisplayName
        End Using
    End Function

    ''' <summary>
    ''' Flips the case of everything after the last dot: an all-uppercase extension becomes
    ''' lowercase and any other becomes uppercase. A path with no dot throws. A path ending in a dot
    ''' has an empty extension and is returned unchanged.
    ''' </summary>
    Public Shared Function ReverseExtensionCasing(filePath As String) As String
        Dim extensionIndex As Integer = filePath.LastIndexOf(".")

        If extensionIndex = -1 Then
            Throw New Exception("Did not find an extension")
        End If

        Dim extension As String = filePath.Substring(extensionIndex + 1)

        If Not (String.IsNullOrWhiteSpace(extension)) Then
            ' Worked cases: "scan.PDF" gives "pdf" because ToUpper matches the original;
            ' "scan.Pdf" gives "PDF" because "PDF" differs from "Pdf"; "scan.pdf" also gives
            ' "PDF".
            extension = If(extension.ToUpper() = extension, extension.ToLower(), extension.ToUpper())

            ' Keeps the dot, because the substring length is extensionIndex + 1, and then appends
            ' the recased extension.
            filePath = filePath.Substring(0, extensionIndex + 1) & extension
            Return filePath

        End If

        Return filePath
    End Function

#End Region

#End Region

#Region "Query"

    ''' <summary>
    ''' Caps the value at 1024 characters for use in queries. Null or empty input comes back
    ''' unchanged, and a 1500-character value comes back as its first 1024 characters.
    ''' </summary>
    Public Shared Function GetQueryableString(ByVal inValue As String) As String
        If String.IsNullOrEmpty(inValue) Then
            Return inValue
        ElseIf inValue.Length > 1024 Then
            inValue = inValue.Substring(0, 1024)
        End If
        Return inValue
    End Function

#End Region

#Region "FileSeparatorDivider"
    ''' <summary>
    ''' Runs the separator/divider count report for one file. The mode value is passed to the report
    ''' and also picks how the result is read. When the applied group has any separators or
    ''' dividers, their names are sent as pipe-joined text parameters. The method returns Nothing
    ''' when the report yields no DataSet or the mode is neither 0 nor 1.
    ''' </summary>
    Public Shared Function GetFileSeparatorDividerCount(fileID As Long, business As JalneVan.Business.Standard, appliedGroup As JalneVan.Group, mode As Integer) As FileSeparatorDividerCount

        Dim report As Report = New Report()
        business.WireObject(report)
        report.Name = "File Separator Divider Counts"
        report.Source = "FBReport_FileSeparatorDivider_Counts"

        Dim parm1 As ReportParm = report.ReportParms.AddNew()
        parm1.Name = "@FileID"
        parm1.Value = fileID
        parm1.Type = FBEnumerations.ReportParmType.Number

        Dim parm2 As ReportParm = report.ReportParms.AddNew()
        parm2.Name = "@mode"
        parm2.Value = mode
        parm2.Type = FBEnumerations.ReportParmType.Number

        If appliedGroup IsNot Nothing Then
            ' With the null-conditional operator, a missing Separators or Dividers list makes the
            ' comparison Nothing, and If treats that as False, so a group with neither list sends
            ' no name parameters.
            If If(appliedGroup.Separators?.Count > 0, True, False) OrElse If(appliedGroup.Dividers?.Count > 0, True, False) Then

                Dim seps As String = String.Empty
                If appliedGroup.Separators?.Count > 0 Then
                    For Each s As Separator In appliedGroup.Separators
                        If s.Name IsNot String.Empty Then
                            ' The first name is added without a leading pipe and later names get
                            ' one, so separators "A" and "B" become "A|B".
                            If seps = String.Empty Then
                                seps += s.Name
                            Else
                                seps += $"|{s.Name}"
                            End If
                        End If
                    Next

                End If

                ' Both @Separators and @Dividers are added whenever either list is non-empty, so
                ' one of them can be sent as an empty string. Both are sized at 2000.
                Dim parm3 As ReportParm = report.ReportParms.AddNew()
                parm3.Size = 2000
                parm3.Name = "@Separators"
                parm3.Value = seps
                parm3.Type = FBEnumerations.ReportParmType.Text

                Dim divs As String = String.Empty
                If appliedGroup.Dividers?.Count > 0 Then
                    For Each d As Divider In appliedGroup.Dividers
                        If d.Name IsNot String.Empty Then
                            If divs = String.Empty Then
                                divs += d.Name
                            Else
                                divs += $"|{d.Name}"
                            End If
                        End If
                    Next

                End If

                Dim parm4 As ReportParm = report.ReportParms.AddNew()
                parm4.Size = 2000
                parm4.Name = "@Dividers"
                parm4.Value = divs
                parm4.Type = FBEnumerations.ReportParmType.Text

            End If
        End If

        report.Run()

        ' Mode 0 expects two tables: table 0 with Separator and SeparatorCount columns, and table
        ' 1 with DividerName and DividerCount columns. Each row becomes a name/count pair, and
        ' each count is cast to Long.
        If report.DataSet IsNot Nothing AndAlso mode = 0 Then

            Return New FileSeparatorDividerCount _
            With {
                .Separators = (From dr As DataRow In report.DataSet.Tables(0)
                               Let separator = dr("Separator")
                               Let separatorCount = CType(dr("SeparatorCount"), Long)
                               Select New KeyValuePair(Of String, Long)(separator, separatorCount)).ToList(),
                .Dividers = (From dr As DataRow In report.DataSet.Tables(1)
                               Let Divider = dr("DividerName")
                               Let DividerCount = CType(dr("DividerCount"), Long)
                               Select New KeyValuePair(Of String, Long)(Divider, DividerCount)).ToList()
            }
        ElseIf report.DataSet IsNot Nothing AndAlso mode = 1 Then

            ' Mode 1 reads only table 0, using the Name and DividerCount columns, and puts the
            ' pairs in Separators; Dividers is left unset on the result.
            Return New FileSeparatorDividerCount _
            With {
                 .Separators = (From dr In report.DataSet.Tables(0)
                               Let separator = dr("Name")
                               Let separatorCount = CType(dr("DividerCount"), Long)
                               Select New KeyValuePair(Of String, Long)(separator, separatorCount)).ToList()
            }
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Dataset"

    ''' <summary>
    ''' Takes a <see cref="DataSet"/> and adds a column to the first <see cref="DataTable"/> called TotalCount, filling in the value with the count of rows
    ''' if <see cref="TotalCount"/> is not already a column name, or if the first <see cref="Table"/> does not have TotalCount as a value, and then fill it with 
    ''' the proper value.
    ''' </summary>
    ''' <param name="DS">The dataset to count</param>
    Public Shared Sub CountDataSet(ByVal DS As System.Data.DataSet)
        ' The flag ends up True when a TotalCount table already exists or the DataSet has no
        ' tables, so a repeated call adds nothing and the Tables(0) reads below are only reached
        ' when a first table exists.
        Dim AlreadyCounted As Boolean = False
        'check to see if totalcount table exists
        If DS.Tables.Contains("TotalCount") = True Then AlreadyCounted = True
        If DS.Tables.Count = 0 Then AlreadyCounted = True
        For Each DT As DataTable In DS.Tables
            If DT.TableName = "TotalCount" Then AlreadyCounted = True
        Next
        ' Example: a first table with 5 rows and no TotalCount column gets a new TotalCount table
        ' holding one Integer row with value 5. If the first table has rows and its own TotalCount
        ' column, the first row's value is copied instead of the row count.
        If Not AlreadyCounted Then
            'if there are no tables, then there is no count
            'if total count table does not exists then simply add it and put the row count straight into the table and finish.
            If DS.Tables(0).Rows.Count > 0 AndAlso (DS.Tables(0).Columns.Contains("TotalCount")) Then
                DataSet_AddTableAndColumnRow(DS, "TotalCount", "TotalCount", 0.GetType, DS.Tables(0).Rows(0).Item("TotalCount"))
            Else
                'nothing to count
                DataSet_AddTableAndColumnRow(DS, "TotalCount", "TotalCount", 0.GetType, DS.Tables(0).Rows.Count)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the table and column through DataSet_AddTableAndColumn, then adds a single row
    ''' holding the value. AcceptChanges marks that row as unchanged, so it does not appear as a
    ''' pending addition in later change tracking.
    ''' </summary>
    Public Shared Sub DataSet_AddTableAndColumnRow(ByVal DS As DataSet, ByVal TableName As String, ByVal ColumnName As String, ByVal ColumnType As Type, ByVal value As Object)
        Dim DT As DataTable = DataSet_AddTableAndColumn(DS, TableName, ColumnName, ColumnType)
        Dim DR As DataRow = DT.NewRow
        DR.Item(ColumnName) = value
        DT.Rows.Add(DR)
        DT.AcceptChanges()
    End Sub

    Public Shared Function DataSet_AddTableAndColumn(ByVal DS As DataSet, ByVal TableName As String, ByVal ColumnName As String, ByVal ColumnType As Type) As DataTable

        ' Tables.Add with a name that already exists in the DataSet throws, which is why
        ' CountDataSet checks for an existing TotalCount table first.
        Dim DT As DataTable = DS.Tables.Add(TableName)
        Dim DC As New DataColumn(ColumnName, ColumnType)
        DT.Columns.Add(DC)
        DT.AcceptChanges()
        Return DT
    End Function
#End Region

#Region "Mapping"


#End Region

#Region "Sort"

    ''' <summary>
    ''' Pairs a document with its divider and separator groups and their sort orders; every group
    ''' starts as Blank and every order starts at 0.
    ''' </summary>
    Class DocumentSortItem
        Public Document As Document
        Public DividerGroup As DocumentSortItemGroup = DocumentSortItemGroup.Blank
        Public SeparatorGroup As DocumentSortItemGroup = DocumentSortItemGroup.Blank
        Public DividerSortOrder As Long = 0
        Public SeparatorSortOrder As Long = 0

        ''' <summary>
        ''' Resets the same defaults the field initializers already set, leaving the document unset.
        ''' </summary>
        Public Sub New()
            Document = Nothing
            DividerSortOrder = 0
            SeparatorSortOrder = 0
            DividerGroup = DocumentSortItemGroup.Blank
            SeparatorGroup = DocumentSortItemGroup.Blank
        End Sub

    End Class

    ''' <summary>
    ''' Keeps only the comma-separated sort terms whose field name is on the FileFields list. The
    ''' name check is case-insensitive, ignores a trailing ASC or DESC and ignores surrounding
    ''' spaces. Kept terms are returned in their original text and order.
    ''' </summary>
    Public Shared Function ScrubFileFilterSort(ByVal Sort As String) As String

        'I am doing it this way so if more fields are added to file table
        'they will automatically be taken into account with out adding to this function
        Dim sorts As New List(Of String)
        Dim approvedSorts As New List(Of String)
        Dim FileFields As New List(Of String)({"FILEID", "PROJECTID", "STATUS", "NOTES", "DATECHANGED", "DESTRUCTION", "FIELD1", "FIELD2", "FIELD3", "FIELD4", "FIELD5", "FIELD6", "FIELD7", "FIELD8", "FIELD9", "FIELD10", "FIELD11",
                                              "FIELD12", "FIELD13", "FIELD14", "FIELD15", "FIELD16", "FIELD17", "FIELD18", "FIELD19", "FIELD20", "DATECREATED", "DATESTARTED", "CHANGEDBY", "LABELPRINTED",
                                              "UPDATEFIELDVALUEOLD", "CHECKDONE", "BOXID", "FILEPTR", "REMOTEID", "LOCKED"})

        ' Example: "FileID desc, Foo asc" splits into "FileID desc" and " Foo asc"; only the first
        ' reduces to a listed field (FILEID), so the result is "FileID desc".
        sorts.AddRange(Sort.Split(",".ToCharArray))
        For Each s As String In sorts
            Dim SortField As String = s.ToUpper
            ' The suffix is stripped before trimming, so "Status DESC" reduces to "STATUS" after
            ' the Trim below.
            If SortField.EndsWith("ASC") Then SortField = SortField.Substring(0, SortField.Length - 3)
            If SortField.EndsWith("DESC") Then SortField = SortField.Substring(0, SortField.Length - 4)
            SortField = SortField.Trim
            If FileFields.Contains(SortField) Then approvedSorts.Add(s)
        Next
        Return String.Join(",", approvedSorts)

    End Function

#End Region

#Region "Workflow"

    ''' <summary>
    ''' Rebuilds RS.Users from the comma-separated RS.UserList. Entries starting with G are skipped,
    ''' and numeric ids are resolved to users, with some negative codes mapped to real users. The
    ''' function never assigns its return value, so callers receive 0 and the real output is the
    ''' refilled RS.Users.
    ''' </summary>
    Public Shared Function UserListFill_WithSpecialUsers(Biz As BaseBusiness, RS As RouteStep, OriginatorID As Int64, ThisDoc As Document, ByUserID As Int64, ParentRoutedItemID As Int64, RoutePathID As Int64) As Int64
        If Biz Is Nothing Then Throw New ArgumentNullException("Business")
        Dim UserList As String = RS.UserList
        ' Clearing first means an empty UserList leaves the step with no users before the early
        ' exit.
        RS.Users.Clear()
        Dim UID As Int64
        Dim Users As String()
        If UserList = String.Empty Then
            Exit Function
        Else
            Dim i As Integer = 0
            Users = UserList.Split(",")
            For Each Usr As String In Users
                If Usr <> String.Empty Then
                    If Not Usr.StartsWith("G") Then 'Group ids start with G
                        Dim U As String = Usr
                        ' Convert.ToInt64 throws a FormatException for any entry that is neither a
                        ' group id nor numeric.
                        UID = Convert.ToInt64(U)
                        ' Code -2 maps to the originator, and -3 maps to the document's UserFiled,
                        ' falling back to ByUserID when that is 0.
                        If UID = -2 Then
                            'Loads originator ID 
                            UID = OriginatorID
                        ElseIf UID = -3 Then
                            'ThisDoc is a UserFiled field
                            If ThisDoc IsNot Nothing Then
                                UID = ThisDoc.UserFiled
                                ' When ThisDoc is Nothing, the id stays -3 and goes on to the
                                ' non-positive branch below.
                                If UID = 0 Then UID = ByUserID
                            End If
                        ElseIf UID = -6 Then
                            'Previous to this routedItem may have been a Pick List.  Check for that.
                            If (RS.StepType = FBEnumerations.RouteStepType.Standard) Then
                                Dim ThisRI As RoutedItem = Biz.GetObjectItem(FBEnumerations.ObjectType.RoutedItem, ParentRoutedItemID)
                                Dim Pl As New PickList(ThisRI.GetPickList, Biz)
                                If Pl.Users.Count > 0 Then
                                    UID = Pl.Users.Item(0).UserID
                                Else
                                    UID = 0
                                End If
                            End If
                        ElseIf UID = -9 Then
                            ' Code -9 takes ByUserID from the first routed item on the route path.
                            ' When there is none, the id stays -9.
                            Dim RIC As New RoutedItemCollection
                            RIC.Filter.RoutePathID = RoutePathID
                            Biz.GetCollection(RIC)
                            If RIC.Count > 0 Then
                                UID = RIC.Item(0).ByUserID
                            End If
                        End If
                        Dim U1 As New User
                        ' Positive ids are looked up in the business object's user list first and
                        ' then loaded by object id. Any exception is swallowed, which leaves U1 as
                        ' whatever was last assigned.
                        If UID > 0 Then 'Normal user in stream
                            Try
                                U1 = Biz.Users.FindUser(UID)
                                If U1 Is Nothing Then
                                    U1 = Biz.GetObjectItem(FBEnumerations.ObjectType.User, UID)
                                End If
                            Catch
                            End Try
                        Else
                            'Note that special UIDs are all negetive, they will not be found in the users collection, so what we will do here is 
                            'preload the special UID's into a user object and send them back in the collection.
                            U1.UserID = UID
                        End If
                        ' Only users whose ID property is positive are added to the step, whatever
                        ' UserID was set to above.
                        If U1 IsNot Nothing Then
                            'Ids are filled in
                            If U1.ID > 0 Then
                                RS.Users.Add(U1)
                                i += 1
                            End If
                        End If
                    End If
                End If
            Next
        End If

    End Function

#End Region

#Region "Form"


    ''' <summary>
    ''' Gets a JSON string of all the variables associated with an anonymous form record
    ''' </summary>
    ''' <param name="business">Business layer</param>
    ''' <param name="eform">The eform object</param>
    ''' <param name="visit">The GUID of the visit</param>
    ''' <param name="visitID">The visitID numeric value</param>
    Public Shared Function GetAnonDataVariables(ByVal business As BaseBusiness, ByVal eform As Eform, visit As String, ByVal visitID As String) As String

        ' Collects the key/value pairs of every form history recorded for the visit, serializes
        ' them, and HTML-encodes the JSON so it can be placed in page markup. A null or empty
        ' visit serializes an empty list.
        If business Is Nothing Then Throw New ArgumentException("Business annot be NULL", NameOf(business))
        If eform Is Nothing Then Throw New ArgumentException("Fform annot be NULL", NameOf(eform))

        Dim lFData As New List(Of Document.FBEFData)

        If Not String.IsNullOrEmpty(visit) Then
            Dim fhistcol As New AnonFormHistCollection
            fhistcol.Filter.AnonVisitID = visit
            business.GetCollection(fhistcol)
            For Each hist As AnonFormHist In fhistcol
                ' Fill loads each history's form data before it is enumerated.
                hist.AnonFormData.Fill()
                For Each data As AnonFormData In hist.AnonFormData
                    ' The third FBEFData argument is always passed as an empty string.
                    lFData.Add(New Document.FBEFData(data.Key, data.Value, ""))
                Next
            Next
        End If

        Dim vars As String = SerializeObjectToJson(lFData)
        Return HttpUtility.HtmlEncode(vars)

    End Function

    ''' <summary>
    ''' Follows two links: document to its first anonymous form history, then that history's
    ''' AnonVisitID to the first matching visit. Missing data at either step raises an FBException
    ''' naming the value that was searched for.
    ''' </summary>
    Public Shared Function GetAnonVisitFromDocumentID(ByVal business As BaseBusiness, ByVal DocumentID As Int64) As AnonVisit

        If business Is Nothing Then Throw New ArgumentException("business parameter cannot be null", NameOf(business))
        If DocumentID <= 0 Then Throw New ArgumentException("DocumentID must be > 0", NameOf(DocumentID))

        Dim aghc As New AnonFormHistCollection
        aghc.Filter.DocumentID = DocumentID
        business.GetCollection(aghc)
        If aghc.Count = 0 Then Throw New FBException($"Could Not find Anonymous Form Hist for DocumentID {DocumentID}")
        Dim agh As AnonFormHist = aghc.Item(0)

        Dim vc As New AnonVisitCollection
        vc.Filter.AnonVisitID = agh.AnonVisitID
        business.GetCollection(vc)
        If vc.Count = 0 Then Throw New FBException($"Could Not find Anonymous Visit for GUID {agh.AnonVisitID}")
        Return vc.Item(0)
    End Function


    ''' <summary>
    ''' Gets a visit JSON object
    ''' </summary>
    ''' <param name="Business">the business</param>
    ''' <param name="Visit">the Visit GUID</param>
    ''' <returns>JSON object of Visit</returns>
    Public Shared Function GetAnonFormHists(ByVal business As BaseBusiness, ByVal visit As String) As String
        ' Projects each history of the visit to four fields, serializes the list with Json.NET,
        ' and HTML-encodes it for embedding in markup. A visit with no histories yields an encoded
        ' empty JSON array.
        If business Is Nothing Then Throw New ArgumentException("business parameter cannot be null", NameOf(business))
        If String.IsNullOrEmpty(visit) Then Throw New ArgumentException("visit cannot be blank", NameOf(visit))

        Dim aghc As New AnonFormHistCollection
        aghc.Filter.AnonVisitID = visit
        business.GetCollection(aghc)

        Dim List As New List(Of Object)
        For Each agh As AnonFormHist In aghc
            List.Add(New With {.AnonFormHistID = agh.AnonFormHistID, .EformID = agh.EformID, .RevisionParentID = agh.RevisionParentID, .Status = agh.Status})
        Next

        Dim vars As String = Newtonsoft.Json.JsonConvert.SerializeObject(List)
        Return HttpUtility.HtmlEncode(vars)
    End Function

    ''' <summary>
    ''' RevisionParentID = 0 limits the query to parent forms, and turning caching off forces a
    ''' fresh load. Usage type and form type default to All.
    ''' </summary>
    Public Shared Function GetParentEformList(ByVal business As BaseBusiness, ProjectID As Int64, Optional UsageType As FBEnumerations.EformUsageType = FBEnumerations.EformUsageType.All, Optional Type As FBEnumerations.EformType = FBEnumerations.EformType.All) As EformCollection
        Try
            Dim C As New EformCollection
            C.Filter.ProjectID = ProjectID
            C.Filter.Cache = False
            C.Filter.RevisionParentID = 0    'only parent eforms
            C.Filter.UsageType = UsageType
            C.Filter.Type = Type
            business.GetCollection(C)
            Return C
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds a display list for the project: each visible, published parent, followed by its
    ''' visible published revisions with the newest EformID first. Revisions whose parent is hidden
    ''' or unpublished are still listed under that parent's place.
    ''' </summary>
    Public Shared Function GetVisibleEformList(ByVal business As BaseBusiness, ProjectID As Int64, UsageType As FBEnumerations.EformUsageType) As EformCollection
        Dim Result As New EformCollection
        Try
            Dim C As New EformCollection
            C.Filter.ProjectID = ProjectID
            C.Filter.Cache = False
            C.Filter.UsageType = UsageType
            business.GetCollection(C)
            For Each CEform As Eform In C
                ' Revisions are skipped here because they are added under their parent by the
                ' query below.
                If CEform.RevisionParentID > 0 Then Continue For 'only parent eforms
                Dim HasParent As Boolean = False
                If CEform.Hidden = False AndAlso CEform.Published = 1 Then
                    Result.Add(CEform)
                    HasParent = True
                End If

                Dim RevList As New List(Of Eform)
                RevList = (From ef As Eform In C
                           Where ef.Hidden = False AndAlso ef.RevisionParentID = CEform.EformID AndAlso ef.Published = 1
                           Select ef).ToList() _
                           .OrderByDescending(Function(e) e.EformID).ToList 'newest ones first
                For Each PR As Eform In RevList
                    ' A revision is renamed when its parent is shown or when there are several
                    ' revisions; a lone revision of a hidden parent keeps its plain name.
                    If RevList.Count > 1 OrElse HasParent Then
                        ' Example: a revision named "Intake" at version 2.1 under a shown parent
                        ' becomes "---Intake (2.1)"; under a hidden parent with two revisions it
                        ' becomes "Intake (2.1)". The rename changes the Eform object itself.
                        PR.Name = $"{IIf(HasParent, "---" & PR.Name, PR.Name)} ({PR.MajorVersion}.{PR.MinorVersion})"
                    End If
                    Result.Add(PR)
                Next
            Next
        Catch ex As Exception
            ' On any exception, the forms added so far are returned instead of raising the error.
            Return Result
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Defaults the usage type to Submission.
    ''' </summary>
    Public Shared Function GetVisibleEformList(ByVal business As BaseBusiness, ProjectID As Int64) As EformCollection
        Return GetVisibleEformList(business, ProjectID, FBEnumerations.EformUsageType.Submission)
    End Function
    ''' <summary>
    ''' Picks the published form with the highest major version, using minor version to break ties
    ''' within a major. When versions are equal, the first one seen is kept. Example: published 1.2,
    ''' 2.0 and 2.3 give 2.3. Because the running maximum starts at 0.0 and only strictly higher
    ''' versions replace it, a form at exactly 0.0 is never chosen, and the result is Nothing when
    ''' nothing qualifies.
    ''' </summary>
    Public Shared Function GetLatestPublishedRevision(Eforms As EformCollection) As Eform
        Dim result As Eform = Nothing
        Dim maxMajor As Integer = 0
        Dim maxMinor As Integer = 0
        For Each ef As Eform In Eforms
            If ef.Published = 0 Then Continue For
            If ef.MajorVersion > maxMajor Then
                maxMajor = ef.MajorVersion
                maxMinor = ef.MinorVersion
                result = ef
            ElseIf ef.MajorVersion = maxMajor Then
                If ef.MinorVersion > maxMinor Then
                    maxMajor = ef.MajorVersion
                    maxMinor = ef.MinorVersion
                    result = ef
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Loads the revisions whose RevisionParentID is the given id, drops any that are not Active,
    ''' unpublished or hidden, and returns the highest remaining version. It returns Nothing when
    ''' none remain.
    ''' </summary>
    Public Shared Function GetLatestPublishedRevision(ByVal business As BaseBusiness, parentEformID As Int64) As Eform
        Dim eformsPossiblyWorks As New EformCollection

        eformsPossiblyWorks.Filter.Cache = False
        eformsPossiblyWorks.Filter.RevisionParentID = parentEformID
        business.GetCollection(eformsPossiblyWorks)

        Dim eformsThatWontWork As New EformCollection

        'find eforms that are not Active or not Published.  Those are Unpublished
        For Each ef As Eform In eformsPossiblyWorks
            If ef.Status <> FBEnumerations.EformStatus.Active Then
                ' The Contains check keeps a form that fails both tests from being listed twice,
                ' so Remove below runs once per form.
                If Not eformsThatWontWork.Cast(Of Eform).Contains(ef) Then
                    eformsThatWontWork.Add(ef)
                End If
            End If
            If ef.Published = 0 OrElse ef.Hidden = True Then
                If Not eformsThatWontWork.Cast(Of Eform).Contains(ef) Then
                    eformsThatWontWork.Add(ef)
                End If
            End If
        Next

        ' remove unpublished ones
        For Each ef As Eform In eformsThatWontWork
            eformsPossiblyWorks.Remove(ef)
        Next

        If eformsPossiblyWorks.Count = 0 Then Return Nothing
        Return GetLatestPublishedRevision(eformsPossiblyWorks)
    End Function

    ''' <summary>
    ''' Returns parent web submission forms, each followed by its child revisions that are visible,
    ''' submission, web, anonymous (with or without password) and published. Children are renamed "
    ''' - Name (vMajor.Minor)". A parent appears only when at least one child passes, and only once.
    ''' </summary>
    Public Shared Function GetParentPublishedChildWebFormList(ByVal business As BaseBusiness, ByVal projectID As Int64) As List(Of Eform)
        Dim AllForms As New EformCollection
        AllForms.Filter.ProjectID = projectID
        AllForms.Filter.Cache = False
        AllForms.Filter.UsageType = FBEnumerations.EformUsageType.Submission
        business.GetCollection(AllForms)

        Dim badEForms As New List(Of Eform)

        For Each ef As Eform In AllForms  'find bad eforms to delete


            If ef.Hidden Then
                If Not badEForms.Contains(ef) Then
                    badEForms.Add(ef)
                End If
            End If

            'not a form destined for submission
            If ef.UsageType <> FBEnumerations.EformUsageType.Submission Then
                If Not badEForms.Contains(ef) Then
                    badEForms.Add(ef)
                End If
            End If

            If ef.Type <> FBEnumerations.EformType.Web Then
                If Not badEForms.Contains(ef) Then
                    badEForms.Add(ef)
                End If
            End If

            ' True when the security mode is neither Anonymous nor AnonymousWithPassword, so forms
            ' using any other mode are dropped.
            If ef.SecurityMode <> FBEnumerations.PortalSecurityMode.Anonymous And ef.SecurityMode <> FBEnumerations.PortalSecurityMode.AnonymousWithPassword Then
                If Not badEForms.Contains(ef) Then
                    badEForms.Add(ef)
                End If
            End If

            'not published
            If ef.Published = 0 Then
                If Not badEForms.Contains(ef) Then
                    badEForms.Add(ef)
                End If
            End If

        Next

        'remove bad eforms
        For Each ef As Eform In badEForms
            ' Bad forms were collected first so the collection is not changed while it is being
            ' enumerated.
            AllForms.Remove(ef)
        Next

        'create a new list
        Dim parentFormCollection As EformCollection = GetParentEformList(business, projectID, FBEnumerations.EformUsageType.Submission, FBEnumerations.EformType.Web)
        Dim returnList As New List(Of Eform)

        ' Sorts the children by parent and then version, so each parent's children are appended in
        ' ascending version order.
        AllForms.Sort("RevisionParentID,MajorVersion,MinorVersion")

        ' now find all potential child forms that are visible and revisions
        For Each pef As Eform In parentFormCollection
            For Each childEForm As Eform In AllForms
                If childEForm.RevisionParentID = pef.EformID Then
                    ' The parent is added just before its first matching child, which keeps
                    ' parents without surviving children out of the list.
                    If Not returnList.Contains(pef) Then
                        returnList.Add(pef)
                    End If
                    ' Example: a child "Intake" at version 1.3 is renamed " - Intake (v1.3)"; the
                    ' rename changes the Eform object itself.
                    childEForm.Name = String.Format(" - {0} (v{1}.{2})", childEForm.Name, childEForm.MajorVersion, childEForm.MinorVersion)
                    returnList.Add(childEForm)
                End If
            Next
        Next

        Return returnList

    End Function

    ''' <summary>
    ''' The results of the HTML2EForm function
    ''' </summary>
    Public Class HTML2EFormResult
        ''' <summary>
        ''' Gets or sets the fileID
        ''' </summary>
        Public FileID As Int64 = 0
        ''' <summary>
        ''' Gets or sets the documentID
        ''' </summary>
        Public DocumentID As Int64 = 0
        ''' <summary>
        ''' Gets or sets the FQ SiteUrl
        ''' </summary>
        Public SiteUrl As String = String.Empty
        ''' <summary>
        ''' Redirect URL for final storage
        ''' </summary>
        Public RedirectUrl As String = String.Empty
        ''' <summary>
        ''' If when processing a web form this is the EformID
        ''' that creates this document, onCreation of this document
        ''' trigger this WF step.
        ''' </summary>
        Public OnAnonymousWFStep_EFormID As Int64 = 0
        ''' <summary>
        ''' Stores the Html of the scraped page.
        ''' </summary>
        Public HtmlView As String = String.Empty
        ''' <summary>
        ''' True if Results successfull
        ''' </summary>
        Public Success As Boolean = True
        ''' <summary>
        ''' If success = false.
        ''' </summary>
        Public ErrorMessage As String = String.Empty
    End Class

#End Region

End Class
