' Defines serializable collections that each tie a set of child business objects to one owning
' parent and pass that pairing to a shared sync routine. Every class overrides Sync to check the
' inherited m_Parent. The parent must be set, must be the expected type (the two form-category
' classes check only for Nothing) and must carry a nonzero ID, or an FBException with an error
' code is thrown before anything else runs. Once those checks pass, FB_Sync.Invoke receives the
' collection, the parent and a SyncType that names the relation; its Boolean result is returned,
' and Clean runs afterwards only when the caller asks for it. Every class also handles ItemAdded
' so that a new item with no sync flag is marked for addition, and the checklist collection also
' overrides Fill to point its filter at the parent routed item.
Imports JalneVan.Business
Imports System.Data.SqlClient
Imports JalneVan.Data
Imports System.Management

''' <summary>
''' Holds the groups that belong to one user. The owning User must already be assigned to the
''' inherited m_Parent before Sync is called.
''' </summary>
<Serializable()>
Public Class SyncUserGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncUserGroupCollection
    ' Date:	2/6/2009
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Validates the parent in three steps, then hands the work to FB_Sync with the UserGroups
    ''' relation. For example, a User whose UserID is 0 fails the third check, so FB_Sync is never
    ''' invoked and Clean never runs. A User with UserID 42 and CleanCollection True invokes
    ''' FB_Sync, then cleans, then returns the Boolean that FB_Sync produced.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        ' Nothing is checked before the type test because TypeOf on Nothing is False, which would
        ' otherwise report the wrong-type message for a missing parent.
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is User Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent must be a User"))
        End If

        ' The cast cannot fail here because the TypeOf check above has already confirmed that the
        ' parent is a User.
        Dim o = CType(m_Parent, User)
        ' The message ties an ID of zero to a User that has not been saved, so there is no key yet
        ' to relate groups to.
        If (o.UserID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent UserID must not be zero. Save User first."))
        End If

        ' Passes this collection, its parent and the relation kind, and keeps the Boolean result
        ' unchanged as the return value.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.UserGroups)
        ' Clean runs only after FB_Sync returns normally, so if the sync throws, Clean is skipped.
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Runs each time the base collection raises ItemAdded; Cancel is never set, so the item is
    ''' always accepted.
    ''' </summary>
    Private Sub SyncUserGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        ' Only an item whose flag is None is switched to Add; an item that already carries any
        ' other flag keeps it unchanged.
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the projects assigned to one group. Sync requires a saved Group as parent and uses the
''' GroupProjects relation.
''' </summary>
<Serializable()>
Public Class SyncGroupProjectCollection
    Inherits ProjectCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupProjectCollection
    ' Date:	4/12/2009
    ' Purpose:	Collection of Project Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Uses the same guard order as the other sync collections: Nothing, then type, then a zero
    ''' GroupID. Each failure throws FBException with the project sync error code before FB_Sync is
    ''' reached.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Group Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Sync_Custom_Error, _
                New Exception("Parent must be a Group"))
        End If

        Dim g = CType(m_Parent, Group)
        ' A GroupID of 0 is the unsaved state named in the message, so the relation would have no
        ' parent key.
        If (g.GroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Sync_Custom_Error, _
                New Exception("Parent GroupID must not be zero.  Save Group first."))
        End If

        ' Calls the shared sync with the GroupProjects kind, and its Boolean is returned after the
        ' optional Clean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupProjects)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks newly added projects whose flag is None as Add; projects that arrive with another flag
    ''' keep it.
    ''' </summary>
    Private Sub SyncGroupProjectCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the reports linked to one group. It is the reverse direction of SyncReportGroupCollection,
''' which lists the groups of one report.
''' </summary>
<Serializable()>
Public Class SyncGroupReportCollection
    Inherits ReportCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupReportCollection
    ' Date: 12/1/2011
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rejects a missing parent, a non-Group parent or a Group whose GroupID is 0, each with the
    ''' report sync error code, then syncs through FB_Sync using GroupReports. With CleanCollection
    ''' False, the collection is returned without calling Clean.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Report_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Group Then
            Throw New FBException(FBEnumerations.ErrorCodes.Report_Sync_Custom_Error,
                New Exception("Parent must be a Group"))
        End If

        ' Safe after the TypeOf check; the variable is only used to read GroupID.
        Dim ug = CType(m_Parent, Group)
        If (ug.GroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Report_Sync_Custom_Error,
                New Exception("Parent GroupID must not be zero.  Save Group first."))
        End If

        ' The GroupReports kind is what tells FB_Sync which relation this collection stands for.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupReports)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Changes the sync flag of an added report from None to Add, so an untouched object is counted
    ''' as new in the next Sync.
    ''' </summary>
    Private Sub SyncGroupReportCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the server groups that one server belongs to; the parent must be a Server.
''' </summary>
<Serializable()>
Public Class SyncServerGroupCollection
    Inherits ServerGroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncServerGroupCollection
    ' Date:	9/21/2011
    ' Purpose:	Collection of ServerGroup Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs the same three checks, but the error code differs by step. A missing parent uses the
    ''' server group code, while a wrong type or a zero ServerID uses the server code.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.ServerGroup_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Server Then
            Throw New FBException(FBEnumerations.ErrorCodes.Server_Sync_Custom_Error,
                New Exception("Parent must be a Server"))
        End If

        Dim s = CType(m_Parent, Server)
        ' A ServerID of 0 stops the sync, as the message says the Server must be saved first.
        If (s.ServerID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Server_Sync_Custom_Error,
                New Exception("Parent Server must not be zero.  Save Server first."))
        End If

        ' Calls FB_Sync with the ServerGroups kind; the result passes through unchanged.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.ServerGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Gives added server groups the Add flag only when they still have None.
    ''' </summary>
    Private Sub SyncServerGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the servers contained in one ServerGroup. It is the reverse of SyncServerGroupCollection,
''' which lists the groups of one server.
''' </summary>
<Serializable()>
Public Class SyncGroupServerCollection
    Inherits ServerCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupServerCollection
    ' Date:	9/21/2011
    ' Purpose:	Collection of Server Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' All three guard failures use the server sync error code. A ServerGroup whose ServerGroupID
    ''' is 0 is refused before FB_Sync ever sees it.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Server_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is ServerGroup Then
            Throw New FBException(FBEnumerations.ErrorCodes.Server_Sync_Custom_Error, _
                New Exception("Parent must be a ServerGroup"))
        End If

        Dim sg = CType(m_Parent, ServerGroup)
        If (sg.ServerGroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Server_Sync_Custom_Error, _
                New Exception("Parent ServerGroup must not be zero.  Save ServerGroup first."))
        End If

        ' GroupServers selects the relation; Clean follows only on request, and only if this call
        ' does not throw.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupServers)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Defaults each added server's flag from None to Add; other flags are preserved.
    ''' </summary>
    Private Sub SyncGroupServerCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the users who are members of one group. It is the reverse direction of
''' SyncUserGroupCollection.
''' </summary>
<Serializable()>
Public Class SyncGroupUserCollection
    Inherits UserCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupUserCollection
    ' Date:	1/5/2009
    ' Purpose:	Collection of User Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Checks for a missing parent, a non-Group parent and a zero GroupID, each with the user sync
    ''' error code, then syncs with the GroupUsers kind.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Group Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error, _
                New Exception("Parent must be a Group"))
        End If

        Dim ug = CType(m_Parent, Group)
        If (ug.GroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error, _
                New Exception("Parent GroupID must not be zero.  Save Group first."))
        End If

        ' The result is whatever Boolean FB_Sync.Invoke yields for this collection and its Group.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupUsers)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks an added user as Add when its flag is None, leaving any existing flag alone.
    ''' </summary>
    Private Sub SyncGroupUserCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the dividers that belong to one group, synced through the GroupDividers relation.
''' </summary>
<Serializable()>
Public Class SyncGroupDividerCollection
    Inherits DividerCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupDividerCollection
    ' Date:	4/10/2013
    ' Purpose:	Collection of Divider Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Uses the divider sync error code for all three parent checks. For example, a Group with
    ''' GroupID 0 throws before any sync work or cleaning happens.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Divider_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Group Then
            Throw New FBException(FBEnumerations.ErrorCodes.Divider_Sync_Custom_Error,
                New Exception("Parent must be a Group"))
        End If

        Dim ug = CType(m_Parent, Group)
        If (ug.GroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Divider_Sync_Custom_Error,
                New Exception("Parent GroupID must not be zero.  Save Group first."))
        End If

        ' Hands the collection and its saved Group to FB_Sync with the GroupDividers kind.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupDividers)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Flags an added divider as Add when it has no flag yet (None).
    ''' </summary>
    Private Sub SyncGroupDividerCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the separators that belong to one group, synced through the GroupSeparators relation.
''' </summary>
<Serializable()>
Public Class SyncGroupSeparatorCollection
    Inherits SeparatorCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncGroupSeparatorCollection
    ' Date:	3/3/2014
    ' Purpose:	Collection of Separator Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Follows the same guard sequence with the separator sync error code. Only a Group with a
    ''' nonzero GroupID reaches FB_Sync.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Separator_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Group Then
            Throw New FBException(FBEnumerations.ErrorCodes.Separator_Sync_Custom_Error,
                New Exception("Parent must be a Group"))
        End If

        Dim ug = CType(m_Parent, Group)
        If (ug.GroupID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Separator_Sync_Custom_Error,
                New Exception("Parent GroupID must not be zero.  Save Group first."))
        End If

        ' GroupSeparators selects the relation; the Boolean returned here becomes the method
        ' result after the optional Clean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.GroupSeparators)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Turns a None flag into Add on each added separator; any other flag stays as it is.
    ''' </summary>
    Private Sub SyncGroupSeparatorCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the groups linked to one Plugin, synced through the PluginGroups relation.
''' </summary>
<Serializable()>
Public Class SyncPluginGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncPluginGroupCollection
    ' Date:	2/12/2010
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a Plugin parent with a nonzero PluginID; every failure raises the group sync error
    ''' code.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Plugin Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent must be a plug-in"))
        End If

        Dim p = CType(m_Parent, Plugin)
        If (p.PluginID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent PluginID must not be zero.  Save plug-in first."))
        End If

        ' Calls FB_Sync with the PluginGroups kind and returns its Boolean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.PluginGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Sets Add on an added group only when its flag is still None.
    ''' </summary>
    Private Sub SyncPluginGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the groups linked to one Widget, synced through the WidgetGroups relation.
''' </summary>
<Serializable()>
Public Class SyncWidgetGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncWidgetGroupCollection
    ' Date:	3/6/2013
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a Widget parent with a nonzero WidgetID, and every failure uses the group sync
    ''' error code. A Widget whose WidgetID is 0 throws before FB_Sync is called.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Widget Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent must be widget"))
        End If

        Dim w = CType(m_Parent, Widget)
        If (w.WidgetID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent WidgetID must not be zero.  Save widget first."))
        End If

        ' The WidgetGroups kind tells FB_Sync which parent-to-group relation to process.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.WidgetGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' An added group whose flag is None becomes Add, while other flags are kept.
    ''' </summary>
    Private Sub SyncWidgetGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the groups that one Project belongs to. It is the reverse direction of
''' SyncGroupProjectCollection, which starts from a Group.
''' </summary>
<Serializable()>
Public Class SyncProjectGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncProjectGroupCollection
    ' Date:	2/6/2009
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a Project parent with a nonzero ProjectID, and each failure uses the group sync
    ''' error code. The relation kind is ProjectGroups.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Project Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent must be a Project"))
        End If

        Dim p = CType(m_Parent, Project)
        If (p.ProjectID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, _
                New Exception("Parent ProjectID must not be zero.  Save Project first."))
        End If

        ' Returns the Boolean from FB_Sync after the optional Clean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.ProjectGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Defaults an added group's flag from None to Add.
    ''' </summary>
    Private Sub SyncProjectGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the groups that one Report is shared with. It is the reverse of SyncGroupReportCollection.
''' </summary>
<Serializable()>
Public Class SyncReportGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncReportGroupCollection
    ' Date:	9/3/2011
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a Report parent with a nonzero ReportID, and each failure uses the group sync error
    ''' code; the relation kind is ReportGroups.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is Report Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent must be a Report"))
        End If

        Dim p = CType(m_Parent, Report)
        If (p.ReportID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent ReportID must not be zero.  Save Report first."))
        End If

        ' Passes the Report parent and this collection to FB_Sync with the ReportGroups kind.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.ReportGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks an added group Add only when its flag is None.
    ''' </summary>
    Private Sub SyncReportGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the checklist-completion records of one RoutedItem. Besides the usual Sync and ItemAdded
''' handling, it narrows its own Fill to that routed item.
''' </summary>
<Serializable()>
Public Class RouteStepChecklistCompletes
    Inherits RouteStepChecklistCollection
    '-----------------------------------------------------------------------------
    ' Class: RouteStepChecklistCompletes
    ' Date:	10/17/2014
    ' Purpose:	Collection of RouteStepChecklistCompletes Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a RoutedItem parent with a nonzero RoutedItemID, and all three failures use the
    ''' file sync error code. It then syncs with the ChecklistCompletes kind.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is RoutedItem Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error,
                New Exception("Parent must be a RoutedItem"))
        End If
        ' Safe because the TypeOf test above has passed; the variable is only used to read
        ' RoutedItemID.
        Dim ri = CType(m_Parent, RoutedItem)
        If (ri.RoutedItemID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.File_Sync_Custom_Error,
                New Exception("Parent RoutedItemID must not be zero.  Save RoutedItem first."))
        End If

        ' ChecklistCompletes selects the relation; the Boolean goes back to the caller after the
        ' optional Clean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.ChecklistCompletes)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Flags each added checklist record Add when its flag is None.
    ''' </summary>
    Private Sub RouteStepChecklistCompletes_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

    ''' <summary>
    ''' Before delegating to the base Fill, gets a parent through FindParent. When that parent is a
    ''' RoutedItem, its m_ObjectID is copied into Filter.RoutedItemID, so the base Fill runs with
    ''' that value. If the result is any other type or Nothing, TypeOf yields False and the filter
    ''' keeps whatever RoutedItemID it already held.
    ''' </summary>
    Public Overrides Function Fill() As Long

        ' The object found is tested by type below rather than assumed to be a RoutedItem.
        Dim Parent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf Parent Is RoutedItem Then
            Dim ent As RoutedItem = CType(Parent, RoutedItem)
            ' This is set before MyBase.Fill so that the value is in place when the base fill
            ' runs.
            Me.Filter.RoutedItemID = ent.m_ObjectID
        End If

        ' Returns the Long produced by the base Fill unchanged.
        Return MyBase.Fill()

    End Function

End Class

''' <summary>
''' Holds the groups linked to one FileRelation, synced through the FileRelationGroups relation.
''' </summary>
<Serializable()>
Public Class SyncFileRelationGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncFileRelationGroupCollection
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a FileRelation parent with a nonzero FileRelationID, and each failure uses the
    ''' group sync error code; only a saved FileRelation reaches FB_Sync.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is FileRelation Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent must be a plug-in"))
        End If

        Dim p = CType(m_Parent, FileRelation)
        If (p.FileRelationID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent FileRelationID must not be zero.  Save plug-in first."))
        End If

        ' Passes the FileRelation and this collection to FB_Sync with the FileRelationGroups kind.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.FileRelationGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Changes an added group's flag from None to Add, preserving any other flag.
    ''' </summary>
    Private Sub SyncFileRelationGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the groups linked to one FileCopyRelationship, synced through the
''' FileCopyRelationshipGroups relation.
''' </summary>
<Serializable()>
Public Class SyncFileCopyRelationGroupCollection
    Inherits GroupCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncFileCopyRelationGroupCollection
    ' Purpose:	Collection of Group Business Objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Requires a FileCopyRelationship parent with a nonzero FileCopyRelationshipID, and each
    ''' failure uses the group sync error code.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        ElseIf Not TypeOf (m_Parent) Is FileCopyRelationship Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent must be a plug-in"))
        End If

        Dim p = CType(m_Parent, FileCopyRelationship)
        If (p.FileCopyRelationshipID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error,
                New Exception("Parent FileCopyRelationshipID must not be zero.  Save plug-in first."))
        End If

        ' The FileCopyRelationshipGroups kind selects the relation, and the Boolean returned here
        ' is the method result.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.FileCopyRelationshipGroups)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks an added group Add only when it still carries None.
    ''' </summary>
    Private Sub SyncFileCopyRelationGroupCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class

''' <summary>
''' Holds the eforms filed under one FormCategory. It is the reverse of
''' SyncEformFormCategoryCollection, which starts from an Eform.
''' </summary>
<Serializable()>
Public Class SyncFormCategoryEformCollection
    Inherits EformCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncFormCategoryEformCollection
    ' Date:	8/4/2017
    ' Purpose:	Collection of business objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Precondition: m_Parent must be a FormCategory. Only Nothing is tested explicitly, so a
    ''' parent of another type ends in an InvalidCastException from CType rather than an
    ''' FBException. After that, a zero FormCategoryID throws with the user sync error code, and
    ''' FormCategoryEforms is the relation kind.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        End If

        ' CType is the only type check on this path, so the cast itself enforces the FormCategory
        ' parent.
        Dim o = CType(m_Parent, FormCategory)
        If (o.FormCategoryID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error,
                New Exception("Parent FormCategoryID must not be zero.  Save FormCategory first."))
        End If

        ' Calls FB_Sync with FormCategoryEforms, then runs the optional Clean, then returns the
        ' result.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.FormCategoryEforms)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Defaults an added eform's flag from None to Add.
    ''' </summary>
    Private Sub SyncFormCategoryEformCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub
#End Region

End Class
''' <summary>
''' Holds the form categories that one Eform is filed under, synced through the EformFormCategories
''' relation.
''' </summary>
<Serializable()>
Public Class SyncEformFormCategoryCollection
    Inherits FormCategoryCollection
    '-----------------------------------------------------------------------------
    ' Class: SyncEformFormCategoryCollection
    ' Date:	8/4/2017
    ' Purpose:	Collection of business objects
    '-----------------------------------------------------------------------------
#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Precondition: m_Parent must be an Eform. Only Nothing is tested explicitly, so any other
    ''' type fails at the CType cast. An EformID of 0 throws with the user sync error code before
    ''' FB_Sync is reached.
    ''' </summary>
    Public Overrides Function Sync(ByVal CleanCollection As Boolean) As Boolean
        If m_Parent Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error,
                New Exception("Cannot perform sync on empty parent"))
        End If

        ' The cast doubles as the type check; a non-Eform parent stops here with an
        ' InvalidCastException.
        Dim o = CType(m_Parent, Eform)
        If (o.EformID = 0) Then
            Throw New FBException(FBEnumerations.ErrorCodes.User_Sync_Custom_Error,
                New Exception("Parent EformID must not be zero.  Save Eform first."))
        End If

        ' Hands the Eform and this collection to FB_Sync with the EformFormCategories kind and
        ' returns its Boolean.
        Dim UpToDate As Boolean = FB_Sync.Invoke(Me, m_Parent, FBEnumerations.SyncType.EformFormCategories)
        If CleanCollection Then Clean()
        Return (UpToDate)
    End Function

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks an added form category Add when its flag is None, keeping any other flag unchanged.
    ''' </summary>
    Private Sub SyncEformFormCategoryCollection_ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean) Handles MyBase.ItemAdded
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.None Then NewItem.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub
#End Region

End Class
