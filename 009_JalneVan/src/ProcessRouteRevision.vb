' Holds two kinds of list, route revisions and route step checklists, plus the revision item
' itself. Both collections accept only their own item type and raise a cancellable ItemAdded
' before wiring and storing an item. Both also mark the cached data set dirty, load items from the
' first table of a DataSet, and set their filter from the parent object before Fill. A revision
' carries a major.minor number. SaveDiagram uses GetLatestRevision and AddNew to either reuse the
' latest unpublished revision or open the next major version. Publish builds a published route,
' copies compiled steps into it through SaveSteps, then marks the revision published so
' GetLatestPublishedRevision finds it.
Imports Core.Models
Imports JalneVan.Interop

<Serializable()> _
Public Class ProcessRouteRevisionCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Raised before an item is wired or stored; a handler that sets Cancel to True keeps the item
    ''' out of the list and leaves it unwired.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Fill writes the parent route's ID into this object. When ClearOnFill is set, Fill swaps it
    ''' for a fresh filter afterwards.
    ''' </summary>
    Private m_Filter As JalneVan.Filter.ProcessRouteRevisionFilter = New JalneVan.Filter.ProcessRouteRevisionFilter

    ''' <summary>
    ''' Shadows the base Filter with the revision-specific type; setting it replaces the object that
    ''' Fill later writes RouteID into.
    ''' </summary>
    Public Shadows Property Filter() As JalneVan.Filter.ProcessRouteRevisionFilter
        Get
            Return m_Filter
        End Get
        Set(Value As JalneVan.Filter.ProcessRouteRevisionFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(NewItem As Object)
        ' The one-argument form always rewires the item to this collection.
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim CancelAdd As Boolean = False
        If TypeOf NewItem Is ProcessRouteRevision Then
            RaiseEvent ItemAdded(DirectCast(NewItem, ProcessRouteRevision), CancelAdd)
            If Not CancelAdd Then
                ' With Rewire False the item goes into the list without WireChild, but ItemAdded
                ' still fires and can still cancel.
                If Rewire Then
                    WireChild(DirectCast(NewItem, Base))
                End If
                Me.List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            ' Any other type throws before ItemAdded is raised, so nothing is added and no handler
            ' runs.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check before using the result.
    ''' </summary>
    Public Function AddNew() As ProcessRouteRevision
        Dim CancelAdd As Boolean = False

        Dim TheObj As ProcessRouteRevision = New ProcessRouteRevision
        RaiseEvent ItemAdded(TheObj, CancelAdd)
        If CancelAdd = False Then
            WireChild(TheObj)
            Me.List.Add(TheObj)
            m_DataSetDirty = True
            Return TheObj
        Else
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As ProcessRouteRevision
        Get
            ' An index past the end returns Nothing instead of throwing; with Count 3, index 3
            ' gives Nothing.
            If index <= Me.List.Count - 1 Then
                Return DirectCast(Me.List(index), ProcessRouteRevision)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Populates the collection with the values in the data set.
    ''' </summary>
    ''' <param name="ds">A data set of ProcessRouteRevisions</param>
    Public Overrides Function Populate(ds As DataSet) As Long
        ' A missing data set returns -1 and leaves the collection untouched. Otherwise the result
        ' counts every row of the first table, including rows whose fields failed to convert.
        If ds Is Nothing Then Return -1

        Dim dRow As DataRow
        Dim temp As ProcessRouteRevision
        Dim Index As Long = 0

        For Each dRow In ds.Tables(0).Rows
            Index += 1
            temp = New ProcessRouteRevision
            Me.Add(temp)

            ' Each row is added through Add, so ItemAdded fires per row, and the row's values
            ' are then written to that same revision.
            With temp
                ' A conversion that throws stops the remaining assignments for that row only,
                ' SyncFlag included; the revision stays in the collection with whatever fields
                ' were already set.
                Try
                    If IsValidColumn(dRow, "ProcessRouteRevisionID") Then .ProcessRouteRevisionID = CLng(dRow("ProcessRouteRevisionID"))
                    If IsValidColumn(dRow, "RouteID") Then .RouteID = CLng(dRow("RouteID"))
                    If IsValidColumn(dRow, "PublishedRouteID") Then .PublishedRouteID = CLng(dRow("PublishedRouteID"))
                    ' The source columns UserID, MajorVersion and MinorVersion differ from the
                    ' names GetDataset writes (CreatedByUserID, Major, Minor).
                    If IsValidColumn(dRow, "UserID") Then .CreatedByUserID = CLng(dRow("UserID"))
                    If IsValidColumn(dRow, "UserName") Then .CreatedByUserName = CStr(dRow("UserName"))
                    If IsValidColumn(dRow, "MajorVersion") Then .Major = CInt(dRow("MajorVersion"))
                    If IsValidColumn(dRow, "MinorVersion") Then .Minor = CInt(dRow("MinorVersion"))
                    If IsValidColumn(dRow, "Created") Then .Created = CDate(dRow("Created"))
                    ' Only a stored value of exactly 1 yields True; 0, 2 or -1 all give False. The
                    ' same rule applies to Hidden below.
                    If IsValidColumn(dRow, "Published") Then .Published = IIf(dRow("Published") = 1, True, False)
                    If IsValidColumn(dRow, "Notes") Then .Notes = CStr(dRow("Notes"))
                    If IsValidColumn(dRow, "Diagram") Then .Diagram = CStr(dRow("Diagram"))
                    If IsValidColumn(dRow, "DisplayName") Then .DisplayName = CStr(dRow("DisplayName"))
                    If IsValidColumn(dRow, "Hidden") Then .Hidden = IIf(dRow("Hidden") = 1, True, False)
                    If IsValidColumn(dRow, "ParentRouteID") Then .ParentRouteID = CLng(dRow("ParentRouteID"))
                    If IsValidColumn(dRow, "ParentRouteName") Then .ParentRouteName = CStr(dRow("ParentRouteName"))
                    If IsValidColumn(dRow, "ParentRouteType") Then .ParentRouteType = CInt(dRow("ParentRouteType"))
                    ' Set after the field assignments so each loaded revision ends up flagged as
                    ' unchanged.
                    .SyncFlag = FBEnumerations.ObjectSyncFlag.None
                Catch ex As Exception
                End Try
            End With
        Next

        ' The base Populate runs only after every row has become a revision.
        Call MyBase.Populate(ds)
        Return Index

    End Function

    ''' <summary>
    ''' Returns the first revision whose major and minor both match exactly; for example, asking for
    ''' 2, 1 finds v2.1 but not v2.10.
    ''' </summary>
    Public Function FindProcessRouteRevision(ByVal MajorVersion As Integer, ByVal MinorVersion As Integer) As ProcessRouteRevision
        Dim RouteVersion As ProcessRouteRevision
        For Each RouteVersion In Me
            If RouteVersion.Major = MajorVersion And RouteVersion.Minor = MinorVersion Then
                Return RouteVersion
            End If
        Next
        Return Nothing 'not found
    End Function

    Public Function FindProcessRouteRevision(ByVal ProcessRouteRevisionID As Long) As ProcessRouteRevision
        Dim RouteVersion As ProcessRouteRevision
        For Each RouteVersion In Me
            If RouteVersion.ProcessRouteRevisionID = ProcessRouteRevisionID Then
                Return RouteVersion
            End If
        Next
        Return Nothing 'not found
    End Function

    ''' <summary>
    ''' Scans once, keeping the highest major and, within that major, the highest minor. For 1.5,
    ''' 2.0, 2.1, 1.9 the result is 2.1. On a tie the first one seen wins. The search starts from
    ''' 0.0, so a revision numbered 0.0 is never returned, and an empty collection returns Nothing.
    ''' </summary>
    Public Function GetLatestRevision() As ProcessRouteRevision

        Dim RouteRevision As ProcessRouteRevision
        Dim LatestRevision As ProcessRouteRevision = Nothing

        Dim CurrentMajor As Integer = 0
        Dim CurrentMinor As Integer = 0

        For Each RouteRevision In Me
            ' A higher major replaces the current pick outright and takes that revision's minor as
            ' the new baseline, so 1.9 never outranks 2.0.
            If RouteRevision.Major > CurrentMajor Then
                CurrentMajor = RouteRevision.Major
                CurrentMinor = RouteRevision.Minor
                LatestRevision = RouteRevision

            ElseIf RouteRevision.Major = CurrentMajor Then

                If RouteRevision.Minor > CurrentMinor Then
                    CurrentMajor = RouteRevision.Major
                    CurrentMinor = RouteRevision.Minor
                    LatestRevision = RouteRevision

                End If

            End If

        Next

        Return LatestRevision
    End Function

    ''' <summary>
    ''' Same search as GetLatestRevision, but unpublished revisions are skipped, so an unpublished
    ''' 3.0 loses to a published 2.4. The result is Nothing when no revision is published.
    ''' </summary>
    Public Function GetLatestPublishedRevision() As ProcessRouteRevision

        Dim RouteRevision As ProcessRouteRevision
        Dim LatestRevision As ProcessRouteRevision = Nothing

        Dim CurrentMajor As Integer = 0
        Dim CurrentMinor As Integer = 0

        For Each RouteRevision In Me

            If RouteRevision.Published Then
                If RouteRevision.Major > CurrentMajor Then
                    CurrentMajor = RouteRevision.Major
                    CurrentMinor = RouteRevision.Minor
                    LatestRevision = RouteRevision

                ElseIf RouteRevision.Major = CurrentMajor Then

                    If RouteRevision.Minor > CurrentMinor Then
                        CurrentMajor = RouteRevision.Major
                        CurrentMinor = RouteRevision.Minor
                        LatestRevision = RouteRevision

                    End If

                End If

            End If
        Next
        Return LatestRevision
    End Function

    ''' <summary>
    ''' Keeps a diagram as the route's revision, numbered, dated and signed as GetLatestRevision
    ''' and the readers of the latest published revision read them: the latest revision takes it
    ''' while it is not published; else a new revision, one major version after the latest (the
    ''' first is 1.0), created now by the logged-in user. The route must be saved first.
    ''' </summary>
    Public Function SaveDiagram(ByVal Diagram As String) As ProcessRouteRevision
        ' The collection must sit below both a Route and a Business in its parent chain; both are
        ' looked up here.
        Dim Route As Route = CType(Me.FindParent(FBEnumerations.ObjectType.Route), Route)
        Dim Business As Business.BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        ' Loads stored revisions once, and only for a saved route, so the latest revision is
        ' picked from stored revisions as well as new ones. A route with ID 0 has none to load.
        If Not Me.Filled AndAlso Route.RouteID <> 0 Then Me.Fill()
        Dim Latest As ProcessRouteRevision = GetLatestRevision()
        Dim Revision As ProcessRouteRevision = Latest
        ' If the latest is 2.3 and published, a new 3.0 is added; if 2.3 is unpublished, its
        ' diagram is replaced in place and the number stays 2.3.
        If Revision Is Nothing OrElse Revision.Published Then
            Revision = AddNew()
            Revision.Major = If(Latest Is Nothing, 0, Latest.Major) + 1
            Revision.Minor = 0
            Revision.Created = Now
            Revision.CreatedByUserID = Business.LoggedInUser.UserID
            Revision.CreatedByUserName = Business.LoggedInUser.Name
        End If
        ' RouteID is set on both paths, so a reused revision also carries the current route ID
        ' before Save.
        Revision.RouteID = Route.RouteID
        Revision.Diagram = Diagram
        Revision.Save()
        Return Revision
    End Function

    Public Overloads Sub Sort()
        ' Orders by major version, then minor version, through the base string-key Sort.
        Me.Sort("MajorVersion,MinorVersion")
    End Sub

    Public Overrides Function Fill() As Long
        Dim ParentObject As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Only a Route parent sets the filter's RouteID, taken from the route's object ID. Any
        ' other parent leaves the filter as it was.
        If TypeOf ParentObject Is JalneVan.Route Then
            Dim Route As Route = DirectCast(ParentObject, JalneVan.Route)
            m_Filter.RouteID = Route.m_ObjectID
        End If

        Fill = MyBase.Fill()

        ' Resets the filter after loading, so criteria used by this Fill do not carry into the
        ' next one.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.ProcessRouteRevisionFilter
        End If

    End Function

    Public Sub New()
        MyBase.New()
        ' Both the collection type and its child type are ProcessRouteRevision; the base class
        ' keys on these values.
        m_ObjectType = FBEnumerations.ObjectType.ProcessRouteRevision
        m_ChildObjectType = FBEnumerations.ObjectType.ProcessRouteRevision
    End Sub

    ''' <summary>
    ''' Rebuilds the cached data set from the items currently in the list. The temporary variables
    ''' exist only so GetType can supply each column's type; tmpObj makes Tag an Object column.
    ''' </summary>
    Protected Overrides Sub GetDataset()

        Dim dt As DataTable = New DataTable("ProcessRouteRevisions")
        Dim tmpObj As Object = New Object
        Dim tmpBoolean As Boolean
        Dim tmpLong As Long
        Dim tmpInteger As Integer
        Dim tmpDate As Date
        Dim tmpString As String = String.Empty
        Dim tmpSyncFlag As FBEnumerations.ObjectSyncFlag
        Dim nr As DataRow

        dt.Columns.Add(New DataColumn("ProcessRouteRevisionID", tmpLong.GetType))
        dt.Columns.Add(New DataColumn("RouteID", tmpLong.GetType))
        ' Published and Hidden are stored both as booleans and as Yes/No strings, giving display
        ' code a ready-made text form.
        dt.Columns.Add(New DataColumn("Published", tmpBoolean.GetType))
        dt.Columns.Add(New DataColumn("Notes", tmpString.GetType))
        dt.Columns.Add(New DataColumn("Minor", tmpInteger.GetType))
        dt.Columns.Add(New DataColumn("Major", tmpInteger.GetType))
        dt.Columns.Add(New DataColumn("PublishedRouteID", tmpLong.GetType))
        dt.Columns.Add(New DataColumn("Tag", tmpObj.GetType))
        dt.Columns.Add(New DataColumn("SyncFlag", tmpSyncFlag.GetType))
        dt.Columns.Add(New DataColumn("ID", tmpLong.GetType))
        dt.Columns.Add(New DataColumn("FullVersion", tmpString.GetType))
        dt.Columns.Add(New DataColumn("DocumentsInProcess", tmpLong.GetType))
        dt.Columns.Add(New DataColumn("CustomSort", tmpString.GetType))
        dt.Columns.Add(New DataColumn("CreatedByUserID", tmpLong.GetType))
        dt.Columns.Add(New DataColumn("CreatedByUserName", tmpString.GetType))
        dt.Columns.Add(New DataColumn("Created", tmpDate.GetType))
        dt.Columns.Add(New DataColumn("PublishedString", tmpString.GetType))
        dt.Columns.Add(New DataColumn("PublishedRouteIDString", tmpString.GetType))
        dt.Columns.Add(New DataColumn("DisplayName", tmpString.GetType))
        dt.Columns.Add(New DataColumn("Hidden", tmpBoolean.GetType))
        dt.Columns.Add(New DataColumn("HiddenString", tmpString.GetType))
        dt.Columns.Add(New DataColumn("DocumentsInProcessString", tmpString.GetType))

        ' Diagram and the parent route fields are not put in the table.
        For Each objPrc As JalneVan.ProcessRouteRevision In Me
            nr = dt.NewRow
            nr("ProcessRouteRevisionID") = objPrc.ProcessRouteRevisionID
            nr("RouteID") = objPrc.RouteID
            nr("Published") = objPrc.Published
            nr("Notes") = objPrc.Notes
            nr("Minor") = objPrc.Minor
            nr("Major") = objPrc.Major
            nr("PublishedRouteID") = objPrc.PublishedRouteID
            nr("Tag") = objPrc.Tag
            nr("SyncFlag") = objPrc.SyncFlag
            nr("ID") = objPrc.ID
            nr("FullVersion") = objPrc.FullVersion
            nr("DocumentsInProcess") = objPrc.DocumentsInProcess
            nr("CustomSort") = objPrc.CustomSort
            nr("CreatedByUserID") = objPrc.CreatedByUserID
            nr("CreatedByUserName") = objPrc.CreatedByUserName
            nr("Created") = objPrc.Created
            If objPrc.Published = True Then
                nr("PublishedString") = "Yes"
            Else
                nr("PublishedString") = "No"
            End If
            ' PublishedRouteIDString is blank for an unpublished revision even when
            ' PublishedRouteID holds a value.
            If objPrc.Published = True Then
                nr("PublishedRouteIDString") = objPrc.PublishedRouteID.ToString
            Else
                nr("PublishedRouteIDString") = String.Empty
            End If
            nr("DisplayName") = objPrc.DisplayName
            nr("Hidden") = objPrc.Hidden
            If objPrc.Hidden = True Then
                nr("HiddenString") = "Yes"
            Else
                nr("HiddenString") = "No"
            End If
            nr("DocumentsInProcessString") = objPrc.DocumentsInProcess.ToString
            dt.Rows.Add(nr)
        Next

        ' AcceptChanges leaves every row Unchanged. The old tables are dropped and this one
        ' becomes the only table, and the dirty flag clears until the next Add.
        dt.AcceptChanges()
        m_DataSet.Tables.Clear()
        m_DataSet.Tables.Add(dt)
        m_DataSetDirty = False
    End Sub


End Class


<Serializable()> _
Public Class ProcessRouteRevision
    Inherits Base

    Private m_RouteID As Long
    Private m_PublishedRouteID As Long
    Private m_CreatedByUserID As Long
    Private m_CreatedByUserName As String
    Private m_Notes As String
    Private m_Created As Date
    Private m_MajorVersion As Integer
    Private m_MinorVersion As Integer
    Private m_Published As Boolean
    Private m_DocumentsInProcess As Long
    Private m_Diagram As String
    Private m_DisplayName As String
    ''' <summary>
    ''' Revisions start visible; Publish can hide earlier ones.
    ''' </summary>
    Private m_Hidden As Boolean = False
    Private m_ParentRouteID As Long
    Private m_ParentRouteName As String
    ''' <summary>
    ''' Defaults to Unknown until Populate reads ParentRouteType.
    ''' </summary>
    Private m_ParentRouteType As FBEnumerations.RouteType = FBEnumerations.RouteType.Unknown

    ''' <summary>
    ''' Stored in the base object ID, so it is the same value Base uses as identity and the default
    ''' report parameter in GetDocumentsInProcess.
    ''' </summary>
    Public Property ProcessRouteRevisionID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal value As Long)
            m_ObjectID = value
        End Set
    End Property

    Public Property RouteID() As Long
        Get
            Return m_RouteID
        End Get
        Set(ByVal value As Long)
            m_RouteID = value
        End Set
    End Property

    Public Property PublishedRouteID() As Long
        Get
            Return m_PublishedRouteID
        End Get
        Set(ByVal value As Long)
            m_PublishedRouteID = value
        End Set
    End Property

    Public Property CreatedByUserID() As Long
        Get
            Return m_CreatedByUserID
        End Get
        Set(ByVal value As Long)
            m_CreatedByUserID = value
        End Set
    End Property

    Public Property CreatedByUserName() As String
        Get
            Return m_CreatedByUserName
        End Get
        Set(ByVal value As String)
            m_CreatedByUserName = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal value As String)
            m_Notes = value
        End Set
    End Property

    Public Property Created() As Date
        Get
            Return m_Created
        End Get
        Set(ByVal value As Date)
            m_Created = value
        End Set
    End Property

    Public Property Major() As Integer
        Get
            Return m_MajorVersion
        End Get
        Set(ByVal value As Integer)
            m_MajorVersion = value
        End Set
    End Property

    Public Property Minor() As Integer
        Get
            Return m_MinorVersion
        End Get
        Set(ByVal value As Integer)
            m_MinorVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Joins the numbers without padding; major 2 and minor 10 give "2.10", and ToString gives
    ''' "v2.10".
    ''' </summary>
    Public ReadOnly Property FullVersion() As String
        Get
            Return m_MajorVersion & "." & m_MinorVersion
        End Get
    End Property

    Public Property Published() As Boolean
        Get
            Return m_Published
        End Get
        Set(ByVal value As Boolean)
            m_Published = value
        End Set
    End Property

    Public Property DocumentsInProcess() As Long
        Get
            Return m_DocumentsInProcess
        End Get
        Set(ByVal value As Long)
            m_DocumentsInProcess = value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(ByVal value As Boolean)
            m_Hidden = value
        End Set
    End Property

    Public Property Diagram() As String
        Get
            Return m_Diagram
        End Get
        Set(ByVal value As String)
            m_Diagram = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return m_DisplayName
        End Get
        Set(ByVal value As String)
            m_DisplayName = value
        End Set
    End Property

    Public Property ParentRouteID() As Long
        Get
            Return m_ParentRouteID
        End Get
        Set(ByVal value As Long)
            m_ParentRouteID = value
        End Set
    End Property

    Public Property ParentRouteName() As String
        Get
            Return m_ParentRouteName
        End Get
        Set(ByVal value As String)
            m_ParentRouteName = value
        End Set
    End Property

    Public Property ParentRouteType() As FBEnumerations.RouteType
        Get
            Return m_ParentRouteType
        End Get
        Set(ByVal value As FBEnumerations.RouteType)
            m_ParentRouteType = value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        ' Only base wiring happens here; this revision adds no collections of its own.
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.ProcessRouteRevision
        ' Collections are wired at construction, so a new revision is ready before it is added
        ' anywhere.
        Me.WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("v{0}.{1}", m_MajorVersion, m_MinorVersion)

    End Function

    Public Overrides Sub UpdateChildIDs()
        'Do nothing.  Process does not have any children.
    End Sub

    ''' <summary>
    ''' Counts documents by running a stored report with one numeric parameter. A WFRevisionID above
    ''' 0 takes the place of this revision's own ID. The count is read from the first cell of the
    ''' first table.
    ''' </summary>
    Public Function GetDocumentsInProcess(ByVal FBBusiness As Business.BaseBusiness, Optional ByVal WFRevisionID As Long = 0) As Integer

        Dim rpt As Report = New Report
        rpt.Name = "ProcessRouteRevision GetDocumentsInProccess Report"
        rpt.Source = "FBReport_ProcessRouteRevision_GetDocumentsInProccess"
        Dim RouteRevisionIDParm As ReportParm = New ReportParm
        RouteRevisionIDParm.Name = "ProcessRouteRevisionID"
        RouteRevisionIDParm.Description = "ProcessRouteRevisionID"
        RouteRevisionIDParm.Type = FBEnumerations.ReportParmType.Number
        ' Zero or a negative WFRevisionID falls back to this revision's ID.
        If WFRevisionID > 0 Then
            RouteRevisionIDParm.Value = WFRevisionID
        Else
            RouteRevisionIDParm.Value = m_ObjectID
        End If
        rpt.ReportParms.Add(RouteRevisionIDParm)
        Dim iDocumentsInProcess As Integer = 0
        'run the report
        Dim DS As DataSet = FBBusiness.RunReport(rpt)
        ' When the report returns no table or no rows, the count stays 0 and 0 is both stored and
        ' returned.
        If DS.Tables.Count >= 1 Then
            If DS.Tables(0).Rows.Count > 0 Then
                ' A first cell that does not parse as an integer returns 0 but leaves the stored
                ' DocumentsInProcess at its previous value. A cell of "7" sets and returns 7.
                If Integer.TryParse(DS.Tables(0).Rows(0)(0), iDocumentsInProcess) = False Then
                    Return 0
                End If
            End If
        End If

        'Set m_DocumentsInProcess value to calculated value.
        m_DocumentsInProcess = iDocumentsInProcess

        Return iDocumentsInProcess
    End Function

    ''' <summary>
    ''' Saves compiled steps as new steps of a route (each route keeps steps of its own), each with
    ''' its rules in the chunked FBARR_XML extended properties that BaseBusiness.GetStepRoutingRules reads.
    ''' </summary>
    Friend Shared Sub SaveSteps(ByVal R As Route, ByVal Steps As Dictionary(Of RouteStep, List(Of Rule)))
        ' Each step is moved onto route R: its ID is cleared, its RouteID points at R, and it is
        ' saved, all before any rules are attached.
        For Each RS As RouteStep In Steps.Keys
            Dim Rules As List(Of Rule) = Steps(RS)
            RS.RouteStepID = 0
            RS.RouteID = R.RouteID
            R.RouteSteps.Add(RS)
            RS.Save()
            ' Rules are sorted in place by Order, so the caller's list is reordered too. The
            ' serialized XML therefore lists rules in ascending Order.
            Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            ' A step with no rules gives an empty string, so the loop below adds no FBARR_XML
            ' properties for it.
            Dim Xml As String = If(Rules.Count = 0, String.Empty, FBFunctions.SerializeToString(Rules))
            ' Splits the XML into 1500-character chunks. A 3200-character string gives chunks at
            ' 0, 1500 and 3000, with lengths 1500, 1500 and 200.
            For i As Integer = 0 To Xml.Length - 1 Step 1500
                Dim XP As ExtendedProperty = RS.ExtendedProperties.AddNew()
                XP.PropertyKey = "FBARR_XML"
                ' The chunk number, counted from 1 and padded to eight digits, goes in KeyGroup1
                ' (00000001, 00000002…), so text order matches chunk order.
                XP.KeyGroup1 = (i \ 1500 + 1).ToString("00000000")
                XP.PropertyValue = Xml.Substring(i, Math.Min(1500, Xml.Length - i))
            Next
            ' Persists all the property chunks of this step together, after the step itself has
            ' been saved.
            RS.ExtendedProperties.Sync()
        Next
    End Sub

    ''' <summary>
    ''' Publishes the revision (frmPublishProcess): a new route of type PublishedProcess under the
    ''' revision's route, named DisplayName, takes the compiled steps, each with its rules (the
    ''' chunked FBARR_XML extended properties that BaseBusiness.GetStepRoutingRules reads). The
    ''' revision is marked published on it, so the readers of the latest published revision route
    ''' documents there. HidePublished hides the routes that earlier revisions published.
    ''' </summary>
    Public Function Publish(ByVal Steps As Dictionary(Of RouteStep, List(Of Rule)), ByVal DisplayName As String, ByVal HidePublished As Boolean) As Route
        ' The revision must sit below a Business and a Route; the Route is the process whose
        ' revisions these are.
        Dim Business As Business.BaseBusiness = CType(Me.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        Dim Process As Route = CType(Me.FindParent(FBEnumerations.ObjectType.Route), Route)
        ' The new route copies project, business days, and the parent name, ID and type from the
        ' process route, and takes DisplayName as both its name and display name.
        Dim PublishedRoute As New Route With {.Name = DisplayName, .DisplayName = DisplayName, .RouteType = FBEnumerations.RouteType.PublishedProcess, .ProjectID = Process.ProjectID,
            .ParentRouteID = Process.RouteID, .ParentRouteName = Process.Name, .ParentRouteType = Process.RouteType, .BusinessDays = Process.BusinessDays}
        Business.WireObject(PublishedRoute)
        ' Saved before SaveSteps, which copies PublishedRoute.RouteID into every step.
        PublishedRoute.Save()
        SaveSteps(PublishedRoute, Steps)
        If HidePublished Then
            For Each Earlier As ProcessRouteRevision In Process.Revisions
                ' Skips this revision and any revision that never published a route
                ' (PublishedRouteID 0).
                If Earlier Is Me OrElse Earlier.PublishedRouteID = 0 Then Continue For
                ' Both the earlier published route and its revision are hidden and saved, one pair
                ' at a time.
                Dim EarlierRoute As Route = CType(Business.GetObjectItem(FBEnumerations.ObjectType.Route, Earlier.PublishedRouteID), Route)
                EarlierRoute.Hidden = True
                EarlierRoute.Save()
                Earlier.Hidden = True
                Earlier.Save()
            Next
        End If
        ' The revision is marked published only after its route and steps are saved; if anything
        ' above throws, it stays unpublished.
        m_Published = True
        m_PublishedRouteID = PublishedRoute.RouteID
        m_DisplayName = DisplayName
        Me.Save()
        Return PublishedRoute
    End Function

End Class


<Serializable()> _
Public Class RouteStepChecklistCollection
    Inherits BaseCollection

    ''' <summary>
    ''' A handler can set Cancel to True to keep a checklist out of the list; it is raised before
    ''' wiring.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As JalneVan.Filter.RouteStepChecklistFilter = New JalneVan.Filter.RouteStepChecklistFilter

    Public Shadows Property Filter() As JalneVan.Filter.RouteStepChecklistFilter
        Get
            Return m_Filter
        End Get
        Set(Value As JalneVan.Filter.RouteStepChecklistFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is RouteStepChecklist Then
            RaiseEvent ItemAdded(DirectCast(NewItem, RouteStepChecklist), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(DirectCast(NewItem, Base))
                Me.List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            ' Any type other than RouteStepChecklist throws before ItemAdded is raised.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels.
    ''' </summary>
    Public Function AddNew() As RouteStepChecklist
        Dim Cancel As Boolean = False
        Dim Obj As New RouteStepChecklist

        RaiseEvent ItemAdded(Obj, Cancel)
        If Cancel = False Then
            WireChild(Obj)
            Me.List.Add(Obj)
            m_DataSetDirty = True
            Return Obj
        Else
            Return Nothing
        End If
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As RouteStepChecklist
        Get
            ' An index past the end returns Nothing.
            If index <= Me.List.Count - 1 Then
                Return DirectCast(Me.List(index), RouteStepChecklist)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Overrides Function Populate(ds As DataSet) As Long

        ' A missing data set returns -1; otherwise the result is the number of rows read from the
        ' first table.
        If ds Is Nothing Then Return -1

        Dim dRow As DataRow
        Dim Index As Long = 0

        For Each dRow In ds.Tables(0).Rows
            Index += 1
            Me.Add(New RouteStepChecklist)

            ' Writes each row into the item just appended, found as the last in the list. There is
            ' no Try here, so a failed conversion reaches the caller, and the rows before it stay
            ' added.
            With Me(Me.Count - 1)
                If IsValidColumn(dRow, "RouteStepID") Then .RouteStepID = CLng(dRow("RouteStepID"))
                If IsValidColumn(dRow, "RouteStepTaskID") Then .RouteStepTaskID = CLng(dRow("RouteStepTaskID"))
                If IsValidColumn(dRow, "RouteStepChecklistID") Then .RouteStepChecklistID = CLng(dRow("RouteStepChecklistID"))
                If IsValidColumn(dRow, "Name") Then .Name = CStr(dRow("Name"))
                If IsValidColumn(dRow, "Description") Then .Description = CStr(dRow("Description"))
                If IsValidColumn(dRow, "ChecklistOrder") Then .ChecklistOrder = CLng(dRow("ChecklistOrder"))
                ' Required is True only when the stored value is exactly 1.
                If IsValidColumn(dRow, "Required") Then .Required = IIf(dRow("Required") = 1, True, False)
                ' Set last so the loaded checklist is flagged as unchanged.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None
            End With
        Next

        Call MyBase.Populate(ds)
        Return Index

    End Function

    Public Function FindRouteStepChecklist(ByVal RouteStepChecklistID As Long) As RouteStepChecklist
        Dim CheckList As RouteStepChecklist
        For Each CheckList In Me
            If CheckList.RouteStepChecklistID = RouteStepChecklistID Then
                Return CheckList
            End If
        Next
        Return Nothing 'not found
    End Function

    Public Function FindRouteStepChecklist(ByVal Name As String) As RouteStepChecklist
        Dim CheckList As RouteStepChecklist
        For Each CheckList In Me
            ' The name match is an exact, case-sensitive string comparison; the first match wins.
            If CheckList.Name = Name Then
                Return CheckList
            End If
        Next
        Return Nothing 'not found
    End Function

    Public Overloads Sub Sort()
        ' Sorts through the base string-key Sort on TaskOrder.
        Me.Sort("TaskOrder")
    End Sub

    Public Overrides Function Fill() As Long

        Dim ParentObject As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf ParentObject Is JalneVan.RouteStep Then
            Dim RouteStep As RouteStep = DirectCast(ParentObject, JalneVan.RouteStep)
            ' A step parent fills RouteStepID only when the filter has none yet (0 or less). It
            ' then clears RouteStepTaskID, so results are limited by step alone.
            If m_Filter.RouteStepID <= 0 Then m_Filter.RouteStepID = RouteStep.m_ObjectID
            m_Filter.RouteStepTaskID = 0
        ElseIf TypeOf ParentObject Is JalneVan.RouteStepTask Then
            Dim StepTask As RouteStepTask = DirectCast(ParentObject, JalneVan.RouteStepTask)
            ' A task parent fills RouteStepTaskID only when unset and leaves any RouteStepID
            ' already in the filter as it is.
            If m_Filter.RouteStepTaskID <= 0 Then m_Filter.RouteStepTaskID = StepTask.m_ObjectID
        End If

        Fill = MyBase.Fill()

        ' Resets the filter after loading so these criteria do not carry into the next Fill.
        If m_Filter.ClearOnFill Then
            m_Filter = New JalneVan.Filter.RouteStepChecklistFilter
        End If

    End Function

    Public Sub New()
        MyBase.New()
        ' Both the collection type and its child type are RouteStepChecklist.
        m_ObjectType = FBEnumerations.ObjectType.RouteStepChecklist
        m_ChildObjectType = FBEnumerations.ObjectType.RouteStepChecklist
    End Sub
End Class
