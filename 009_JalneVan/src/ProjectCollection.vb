' Holds Project objects in a list inherited from BaseCollection. It admits only Project instances,
' and ItemAdded handlers can veto each addition through a ByRef Cancel flag. Items arrive one at a
' time through Add and AddNew, or in bulk from Populate, which turns each row of a DataSet's first
' table into a Project, adds it, and then copies whichever known columns are present onto it. Fill
' scopes the shared ProjectFilter to the owning group, the user or a non-admin logged-in user
' before delegating to the base Fill, and can reset the filter afterwards. Lookup is by index, by
' trimmed case-insensitive name, or by ProjectID.
Imports Core.Models
Imports JalneVan.Filter

<Serializable()> _
Public Class ProjectCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Raised before a Project enters the list. A handler that sets Cancel to True keeps the item
    ''' out, and both Add and AddNew check the flag after raising the event.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Filter state shared by Fill, which writes group or user IDs into it, and by the Filter
    ''' property. Each collection starts with a fresh ProjectFilter.
    ''' </summary>
    Private m_Filter As New ProjectFilter
    ''' <summary>
    ''' Shadows the base class's Filter member with one typed as ProjectFilter. Fill both writes
    ''' into and replaces this same backing field.
    ''' </summary>
    Public Shadows Property Filter() As ProjectFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As ProjectFilter)
            m_Filter = Value
        End Set
    End Property


    ''' <summary>
    ''' Default path for callers and for Populate. It always passes Rewire as True, so the new item
    ''' goes through WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Rewire False lets a caller add a Project without calling WireChild. ItemAdded runs before
    ''' the list changes, so a cancelled item is neither wired nor stored. The method then returns
    ''' silently and gives the caller no sign that the add was cancelled.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is Project Then
            RaiseEvent ItemAdded(CType(NewItem, Project), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            ' Any non-Project, including Nothing, fails the TypeOf test and ends here, so this
            ' method only ever adds Project instances to the list.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Creates an empty Project, offers it to ItemAdded handlers, and wires and stores it if they
    ''' accept it. The caller gets Nothing when a handler cancels, so the result must be checked
    ''' before use.
    ''' </summary>
    Public Function AddNew() As Project
        Dim Cancel As Boolean = False
        Dim NewProject As New Project
        RaiseEvent ItemAdded(NewProject, Cancel)
        If Not Cancel Then
            WireChild(NewProject)
            List.Add(NewProject)
            Return NewProject
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Shadows the base indexer with one that returns Project. An index at or beyond Count yields
    ''' Nothing instead of an exception: with three items, index 2 returns the last Project and
    ''' index 3 returns Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Project
        Get
            If index <= List.Count - 1 Then
                Return CType(List.Item(index), Project)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds one Project per row of the first table only, and any other tables in the DataSet are
    ''' ignored. Returns -1 for a Nothing DataSet and otherwise 0, because the result is set once
    ''' here and the base Populate's return value is discarded.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        If ds Is Nothing Then Return -1
        Populate = 0

        ' Cycle through our dataset, creating and linking objects
        For Each row As DataRow In ds.Tables(0).Rows

            ' Create appropriate item
            Dim NewProject As Project
            NewProject = New Project

            ' The project is added before its fields are set, so ItemAdded handlers see a blank
            ' Project. If a handler cancels, the loop still fills in the object, but it never goes
            ' into the list.
            Add(NewProject)

            With NewProject
                ' A column is copied only when FBFunctions.IsValidColumn accepts it for this row,
                ' so absent columns leave the Project's own defaults in place. A value that cannot
                ' convert to the target type throws, and no rows after it are processed.
                If FBFunctions.IsValidColumn(row, "ProjectID") Then .ProjectID = CType(row("ProjectID"), Long)
                If FBFunctions.IsValidColumn(row, "Name") Then .Name = CType(row("Name"), String)
                If FBFunctions.IsValidColumn(row, "ProjectType") Then .ProjectType = CType(row("ProjectType"), String)
                If FBFunctions.IsValidColumn(row, "Hidden") Then .Hidden = CType(row("Hidden"), Boolean)
                If FBFunctions.IsValidColumn(row, "Imaging") Then .Imaging = CType(row("Imaging"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableBoxes") Then .EnableBoxes = CType(row("EnableBoxes"), Boolean)
                If FBFunctions.IsValidColumn(row, "RequireBox") Then .RequireBox = CType(row("RequireBox"), Boolean)
                If FBFunctions.IsValidColumn(row, "RememberBox") Then .RememberBox = CType(row("RememberBox"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableCAR") Then .EnableCAR = CType(row("EnableCAR"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableSeparators") Then .EnableSeparators = CType(row("EnableSeparators"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableFieldSecurity") Then .EnableFieldSecurity = CType(row("EnableFieldSecurity"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableFullText") Then .EnableFullText = CType(row("EnableFullText"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableDividerSecurity") Then .EnableDividerSecurity = CType(row("EnableDividerSecurity"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableTaskManager") Then .EnableTaskManager = CType(row("EnableTaskManager"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableRevisions") Then .EnableRevisions = CType(row("EnableRevisions"), Boolean)
                If FBFunctions.IsValidColumn(row, "NumRevisions") Then .NumRevisions = CType(row("NumRevisions"), Integer)
                If FBFunctions.IsValidColumn(row, "NewDocRoute") Then .NewDocRoute = CType(row("NewDocRoute"), Long)
                ' Numeric codes from the row are cast straight to FBEnumerations values, and the
                ' cast does not check that the number is a defined member.
                If FBFunctions.IsValidColumn(row, "NewDocRouteAction") Then .NewDocRouteAction = CType(row("NewDocRouteAction"), FBEnumerations.DocumentRouteAction)
                If FBFunctions.IsValidColumn(row, "FileRoomEMails") Then .FileRoomEmails = CType(row("FileRoomEMails"), String)
                If FBFunctions.IsValidColumn(row, "BatchEmails") Then .BatchEmails = CType(row("BatchEmails"), String)
                ' The EnableDocumentLocking column feeds the LockingRights property as an
                ' FBEnumerations.LockingRights value, not as a Boolean.
                If FBFunctions.IsValidColumn(row, "EnableDocumentLocking") Then .LockingRights = CType(row("EnableDocumentLocking"), FBEnumerations.LockingRights)
                If FBFunctions.IsValidColumn(row, "EnableSeparatorMemory") Then .EnableSeparatorMemory = CType(row("EnableSeparatorMemory"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableDividerMemory") Then .EnableDividerMemory = CType(row("EnableDividerMemory"), Boolean)
                If FBFunctions.IsValidColumn(row, "RememberSubDividersAdded") Then .RememberSubDividersAdded = CType(row("RememberSubDividersAdded"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableFileTracking") Then .EnableFileTracking = CType(row("EnableFileTracking"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableManualSeparatorEntry") Then .EnableManualSeparatorEntry = CType(row("EnableManualSeparatorEntry"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableManualDividerEntry") Then .EnableManualDividerEntry = CType(row("EnableManualDividerEntry"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableManualSubDividerEntry") Then .EnableManualSubDividerEntry = CType(row("EnableManualSubDividerEntry"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableSeparatorSecurity") Then .EnableSeparatorSecurity = CType(row("EnableSeparatorSecurity"), Boolean)
                If FBFunctions.IsValidColumn(row, "SortSeparators") Then .SortSeparators = CType(row("SortSeparators"), FBEnumerations.SortOrder)
                If FBFunctions.IsValidColumn(row, "SortDividers") Then .SortDividers = CType(row("SortDividers"), FBEnumerations.SortOrder)
                If FBFunctions.IsValidColumn(row, "SortSubDividers") Then .SortSubDividers = CType(row("SortSubDividers"), FBEnumerations.SortOrder)
                If FBFunctions.IsValidColumn(row, "EnableMultiKeySearch") Then .EnableMultiKeySearch = CType(row("EnableMultiKeySearch"), Boolean)
                If FBFunctions.IsValidColumn(row, "SaveStyle") Then .SaveStyle = CType(row("SaveStyle"), FBEnumerations.FileSaveStyle)
                If FBFunctions.IsValidColumn(row, "SeparatorLabel") Then .SeparatorLabel = CStr(row("SeparatorLabel"))
                If FBFunctions.IsValidColumn(row, "DividerLabel") Then .DividerLabel = CStr(row("DividerLabel"))
                If FBFunctions.IsValidColumn(row, "SubDividerLabel") Then .SubDividerLabel = CStr(row("SubDividerLabel"))
                If FBFunctions.IsValidColumn(row, "ServerID") Then .ServerID = CLng(row("ServerID"))
                If FBFunctions.IsValidColumn(row, "ReportViewer") Then .ReportViewer = CBool(row("ReportViewer"))
                If FBFunctions.IsValidColumn(row, "ShowChangeDate") Then .ShowChangeDate = CBool(row("ShowChangeDate"))
                If FBFunctions.IsValidColumn(row, "EnableWFQueueSelection") Then .EnableWFQueueSelection = CBool(row("EnableWFQueueSelection"))
                If FBFunctions.IsValidColumn(row, "AllowUnsign") Then .AllowUnsign = CBool(row("AllowUnsign"))
                If FBFunctions.IsValidColumn(row, "EnableInteractiveRevisions") Then .EnableInteractiveRevisions = CBool(row("EnableInteractiveRevisions"))
                If FBFunctions.IsValidColumn(row, "RemoteID") Then .RemoteID = CType(row("RemoteID"), Long)
                If FBFunctions.IsValidColumn(row, "WFShowDivider") Then .WFShowDivider = CBool(row("WFShowDivider"))
                If FBFunctions.IsValidColumn(row, "WFShowAssignedBy") Then .WFShowAssignedBy = CBool(row("WFShowAssignedBy"))
                If FBFunctions.IsValidColumn(row, "WFShowStartDate") Then .WFShowStartDate = CBool(row("WFShowStartDate"))
                If FBFunctions.IsValidColumn(row, "WFShowDueDate") Then .WFShowDueDate = CBool(row("WFShowDueDate"))
                If FBFunctions.IsValidColumn(row, "WFShowBatchDate") Then .WFShowBatchDate = CBool(row("WFShowBatchDate"))
                If FBFunctions.IsValidColumn(row, "DisableAdhocRouteEmail") Then .DisableAdhocRouteEmail = CBool(row("DisableAdhocRouteEmail"))
                If FBFunctions.IsValidColumn(row, "Status") Then .Status = CInt(row("Status"))
                If FBFunctions.IsValidColumn(row, "LastUpdated") Then .LastUpdated = CType(row("LastUpdated"), Date)
                If FBFunctions.IsValidColumn(row, "LastUpdatedBy") Then .LastUpdatedBy = CType(row("LastUpdatedBy"), Long)
                If FBFunctions.IsValidColumn(row, "RenditionPerformed") Then .RenditionPerformed = CType(row("RenditionPerformed"), FBEnumerations.RenditionPerformed)
                If FBFunctions.IsValidColumn(row, "RenditionAction") Then .RenditionAction = CType(row("RenditionAction"), FBEnumerations.RenditionAction)
                If FBFunctions.IsValidColumn(row, "RenditionMaximumDimension") Then .RenditionMaximumDimension = CType(row("RenditionMaximumDimension"), Integer)
                If FBFunctions.IsValidColumn(row, "ServerOCRType") Then .ServerOCRType = CType(row("ServerOCRType"), FBEnumerations.ServerOCRType)
                If FBFunctions.IsValidColumn(row, "ServerOCRSkipExtensions") Then .ServerOCRSkipExtensions = CType(row("ServerOCRSkipExtensions"), String)
                If FBFunctions.IsValidColumn(row, "EnableFBDrive") Then .EnableFBDrive = CType(row("EnableFBDrive"), Boolean)
                If FBFunctions.IsValidColumn(row, "FBDriveShowAllSeparatorsAndDividers") Then .FBDriveShowAllSeparatorsAndDividers = CType(row("FBDriveShowAllSeparatorsAndDividers"), Boolean)
                If FBFunctions.IsValidColumn(row, "SearchPortal") Then .SearchPortal = CType(row("SearchPortal"), Boolean)
                If FBFunctions.IsValidColumn(row, "SearchPortalSecurityMode") Then .SearchPortalSecurityMode = CType(row("SearchPortalSecurityMode"), FBEnumerations.PortalSecurityMode)
                If FBFunctions.IsValidColumn(row, "KeyField") Then .KeyField = CType(row("KeyField"), Integer)
                If FBFunctions.IsValidColumn(row, "KeyVisualField") Then .KeyVisualField = CType(row("KeyVisualField"), Integer)
                If FBFunctions.IsValidColumn(row, "IncludeLineItemSearch") Then .IncludeLineItemSearch = CType(row("IncludeLineItemSearch"), Boolean)
                If FBFunctions.IsValidColumn(row, "DocuSignEnabled") Then .DocuSignEnabled = CType(row("DocuSignEnabled"), Boolean)
                If FBFunctions.IsValidColumn(row, "AllowManualDeclaration") Then .AllowManualDeclaration = CType(row("AllowManualDeclaration"), Integer)
                If FBFunctions.IsValidColumn(row, "NativePDF") Then .NativePDF = CType(row("NativePDF"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableAdhocRouting") Then .EnableAdhocRouting = CType(row("EnableAdhocRouting"), Boolean)
                If FBFunctions.IsValidColumn(row, "ShareDocumentsExternally") Then .ShareDocumentsExternally = CType(row("ShareDocumentsExternally"), Boolean)
                If FBFunctions.IsValidColumn(row, "HelloSignEnabled") Then .HelloSignEnabled = CType(row("HelloSignEnabled"), Boolean)
                If FBFunctions.IsValidColumn(row, "HelloSignAPIKey") Then .HelloSignAPIKey = CType(row("HelloSignAPIKey"), String)
                If FBFunctions.IsValidColumn(row, "HelloSignClientID") Then .HelloSignClientID = CType(row("HelloSignClientID"), String)
                If FBFunctions.IsValidColumn(row, "HelloSignTestMode") Then .HelloSignTestMode = CType(row("HelloSignTestMode"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableAddContent") Then .EnableAddContent = CType(row("EnableAddContent"), Boolean)
                If FBFunctions.IsValidColumn(row, "EnableSingleFileViewing") Then .EnableSingleFileViewing = CType(row("EnableSingleFileViewing"), Boolean)
                If FBFunctions.IsValidColumn(row, "DividerRequired") Then .DividerRequired = CType(row("DividerRequired"), Boolean)
                If FBFunctions.IsValidColumn(row, "SeparatorRequired") Then .SeparatorRequired = CType(row("SeparatorRequired"), Boolean)
                If FBFunctions.IsValidColumn(row, "ProjectSearchFormat") Then .ProjectSearchFormat = CType(row("ProjectSearchFormat"), FBEnumerations.ProjectSearchFormat)
                If FBFunctions.IsValidColumn(row, "DocumentExportFormat") Then .DocumentExportFormat = CType(row("DocumentExportFormat"), String)
            End With
        Next

        ' Runs only after every row has become a project, so the base Populate sees the completed
        ' list. Its return value is not used.
        MyBase.Populate(ds)
    End Function

    ''' <summary>
    ''' Compares trimmed, upper-cased names, so " alpha " matches "ALPHA". Returns the first match
    ''' in enumeration order, or Nothing when no name matches.
    ''' </summary>
    Public Function FindProject(ByVal Name As String) As Project

        For Each proj As Project In Me
            If UCase(Trim(proj.Name)) = UCase(Trim(Name)) Then Return proj
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Linear scan by ProjectID that returns the first match or Nothing. If IDs are duplicated, the
    ''' earliest one in the list is returned.
    ''' </summary>
    Public Function FindProject(ByVal ProjectID As Long) As Project

        For Each proj As Project In Me
            If proj.ProjectID = ProjectID Then Return proj
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' With no argument, this sorts by the Name property through the base Sort.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("Name")
    End Sub

    ''' <summary>
    ''' Narrows m_Filter by the parent that FindParent returns before the base Fill runs. A Group
    ''' sets GroupID and a User sets UserID. A business object sets UserID to the logged-in user
    ''' unless that user has AccessAdmin. If the parent is none of these, the filter is left as it
    ''' was.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim obj = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf obj Is Group Then
            Dim m_Group As Group = CType(obj, Group)
            m_Filter.GroupID = m_Group.m_ObjectID
        ElseIf TypeOf obj Is User Then
            Dim m_User As User = CType(obj, User)
            m_Filter.UserID = m_User.m_ObjectID
        ElseIf TypeOf obj Is JalneVan.Business.BaseBusiness Then
            Dim m_Business As JalneVan.Business.BaseBusiness = CType(obj, JalneVan.Business.BaseBusiness)
            ' Admins get no UserID restriction from this branch, so their fill is not narrowed to
            ' their own user.
            If Not m_Business.LoggedInUser.AccessAdmin Then m_Filter.UserID = m_Business.LoggedInUser.UserID
        End If

        Dim result = MyBase.Fill

        ' The reset happens only after the base Fill, so when ClearOnFill is on, the IDs set above
        ' apply to this fill alone. When it is off, they carry over into the next call.
        If Filter.ClearOnFill Then Filter = New ProjectFilter

        Return result
    End Function

    ''' <summary>
    ''' Tags the collection and its children with their ObjectType codes, and sets both m_IsData and
    ''' m_IsTransactional to False for this collection type.
    ''' </summary>
    Public Sub New()

        m_ObjectType = FBEnumerations.ObjectType.ProjectCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Project

        m_IsData = False
        m_IsTransactional = False

    End Sub

End Class
