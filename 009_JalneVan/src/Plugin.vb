''' <summary>
''' A viewer plug-in of a project (or global with ProjectID 0): the program it runs and where it shows.
''' </summary>
<Serializable()>
Public Class Plugin
    Inherits Base

    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_FilePath As String = String.Empty
    Private m_Rights As Integer = 0
    Private m_ReplacePage As Integer = 0
    Private m_ViewerDisplay As Integer = 0
    Private m_WebViewerDisplay As Integer = 0
    Private m_FileDetailDisplay As Integer = 0
    Private m_DropDownDisplay As Integer = 0
    ''' <summary>
    ''' This field and m_Hidden and m_Type have no initializer, so a new Plugin starts with each
    ''' enum's zero value.
    ''' </summary>
    Private m_EnablePlugin As FBEnumerations.Plugins.PluginEnabledState
    Private m_IconNumber As Long = 0
    Private m_Hidden As FBEnumerations.Plugins.PluginVisibility
    Private m_Type As FBEnumerations.Plugins.PluginType
    Private m_AuthUser As String = String.Empty
    Private m_AuthPassword As String = String.Empty

    ''' <summary>
    ''' PluginID has no field of its own. It reads and writes m_ObjectID from Base, the same id
    ''' other Base code uses for this object.
    ''' </summary>
    Public Property PluginID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Every setter in this class follows this rule: only an object flagged NoChange moves
            ' to Edit. An object already carrying another flag, such as one marked new, keeps it.
            ' No old-versus-new comparison is made, so assigning the same value still marks a
            ' NoChange object as edited.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property FilePath() As String
        Get
            Return m_FilePath
        End Get
        Set(ByVal Value As String)
            m_FilePath = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Rights() As Integer
        Get
            Return m_Rights
        End Get
        Set(ByVal Value As Integer)
            m_Rights = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ReplacePage() As Integer
        Get
            Return m_ReplacePage
        End Get
        Set(ByVal Value As Integer)
            m_ReplacePage = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ViewerDisplay() As Integer
        Get
            Return m_ViewerDisplay
        End Get
        Set(ByVal Value As Integer)
            m_ViewerDisplay = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property WebViewerDisplay() As Integer
        Get
            Return m_WebViewerDisplay
        End Get
        Set(ByVal Value As Integer)
            m_WebViewerDisplay = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property FileDetailDisplay() As Integer
        Get
            Return m_FileDetailDisplay
        End Get
        Set(ByVal Value As Integer)
            m_FileDetailDisplay = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property DropDownDisplay() As Integer
        Get
            Return m_DropDownDisplay
        End Get
        Set(ByVal Value As Integer)
            m_DropDownDisplay = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property EnablePlugin() As FBEnumerations.Plugins.PluginEnabledState
        Get
            Return m_EnablePlugin
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginEnabledState)
            m_EnablePlugin = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property IconNumber() As Long
        Get
            Return m_IconNumber
        End Get
        Set(ByVal Value As Long)
            m_IconNumber = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Hidden() As FBEnumerations.Plugins.PluginVisibility
        Get
            Return m_Hidden
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginVisibility)
            m_Hidden = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Type() As FBEnumerations.Plugins.PluginType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginType)
            m_Type = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property AuthUser() As String
        Get
            Return m_AuthUser
        End Get
        Set(ByVal Value As String)
            m_AuthUser = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property AuthPassword() As String
        Get
            Return m_AuthPassword
        End Get
        Set(ByVal Value As String)
            m_AuthPassword = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    ''' <summary>
    ''' Excluded from both binary and XML serialization, so the group links do not travel with the
    ''' plug-in's own fields.
    ''' </summary>
    <NonSerialized()> <Xml.Serialization.XmlIgnore()> Private m_Groups As New SyncPluginGroupCollection
    ''' <summary>
    ''' Replacing the collection does not touch m_SyncFlag. The new collection is wired only when
    ''' WireCollections runs again.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property Groups() As SyncPluginGroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As SyncPluginGroupCollection)
            m_Groups = value
        End Set
    End Property

    ''' <summary>
    ''' Wires the Groups collection to this plug-in before letting Base wire its own collections.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Me.Groups)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Has an empty body; Plugin adds nothing to this step.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    ''' <summary>
    ''' Tags the instance with its object type; every other field keeps its initializer.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Plugin
    End Sub

End Class

''' <summary>
''' Holds Plugin objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class PluginCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Raised before an item enters the list. A handler that sets Cancel to True keeps the item
    ''' out: Add then returns silently, and AddNew returns Nothing.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Shadows rather than overrides the base Filter. Code holding this collection as a
    ''' BaseCollection therefore reaches the base member, not this PluginFilter.
    ''' </summary>
    Private m_Filter As New Filter.PluginFilter
    Public Shadows Property Filter() As Filter.PluginFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.PluginFilter)
            m_Filter = Value
        End Set
    End Property

    ''' <summary>
    ''' The single-argument form always wires the new child.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' With Rewire set to False, the item is added without calling WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        ' TypeOf is False for Nothing, so a Nothing item falls to the Else branch and throws.
        If TypeOf (NewItem) Is Plugin Then
            RaiseEvent ItemAdded(CType(NewItem, Plugin), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh Plugin and offers it to ItemAdded handlers. Unless one of them cancels, it
    ''' wires the plug-in, appends it and returns it.
    ''' </summary>
    Public Function AddNew() As Plugin
        Dim Cancel As Boolean = False
        Dim NewInstance As Plugin = New Plugin()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Plugin
        Get
            ' Only the upper bound is checked. With 3 items, index 3 returns Nothing, while a
            ' negative index reaches List and throws.
            If index <= List.Count - 1 Then
                Return CType(List(index), Plugin)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of rows read, or -1 when ds is Nothing. An empty first table gives 0.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        ' Reads only the first table of the DataSet.
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            ' Each row goes through Add, so ItemAdded fires and the new Plugin is wired before its
            ' fields are set.
            Add(New Plugin)
            ' Me.Count is the collection's size, not the local Count. Count - 1 addresses the
            ' plug-in just appended at the end of the list.
            With Item(Me.Count - 1)

                ' Each column is copied only when IsValidColumn accepts it. A missing column
                ' leaves the field at its initializer value.
                If FBFunctions.IsValidColumn(dr, "PluginID") Then .PluginID = CLng(dr("PluginID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CStr(dr("Name"))
                If FBFunctions.IsValidColumn(dr, "FilePath") Then .FilePath = CStr(dr("FilePath"))
                If FBFunctions.IsValidColumn(dr, "Rights") Then .Rights = CInt(dr("Rights"))
                If FBFunctions.IsValidColumn(dr, "ReplacePage") Then .ReplacePage = CInt(dr("ReplacePage"))
                If FBFunctions.IsValidColumn(dr, "ViewerDisplay") Then .ViewerDisplay = CInt(dr("ViewerDisplay"))
                If FBFunctions.IsValidColumn(dr, "WebViewerDisplay") Then .WebViewerDisplay = CInt(dr("WebViewerDisplay"))
                If FBFunctions.IsValidColumn(dr, "FileDetailDisplay") Then .FileDetailDisplay = CInt(dr("FileDetailDisplay"))
                If FBFunctions.IsValidColumn(dr, "DropDownDisplay") Then .DropDownDisplay = CInt(dr("DropDownDisplay"))
                ' An integer cast to an enum keeps its value even when no named member matches it.
                If FBFunctions.IsValidColumn(dr, "EnablePlugin") Then .EnablePlugin = CType(CInt(dr("EnablePlugin")), FBEnumerations.Plugins.PluginEnabledState)
                If FBFunctions.IsValidColumn(dr, "IconNumber") Then .IconNumber = CLng(dr("IconNumber"))
                If FBFunctions.IsValidColumn(dr, "Hidden") Then .Hidden = CType(CInt(dr("Hidden")), FBEnumerations.Plugins.PluginVisibility)
                If FBFunctions.IsValidColumn(dr, "Type") Then .Type = CType(CInt(dr("Type")), FBEnumerations.Plugins.PluginType)
                If FBFunctions.IsValidColumn(dr, "AuthUser") Then .AuthUser = CStr(dr("AuthUser"))
                If FBFunctions.IsValidColumn(dr, "AuthPassword") Then .AuthPassword = CStr(dr("AuthPassword"))
                ' The setters above have just moved the flag to Edit. Resetting it to NoChange
                ' marks a freshly loaded plug-in as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate receives the same DataSet after every row has been turned into a
        ' plug-in.
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' Scans the list in order and returns the first plug-in whose PluginID matches, or Nothing
    ''' when none does.
    ''' </summary>
    Public Function FindPlugin(ByVal PluginID As Long) As Plugin
        For Each o As Plugin In Me
            If o.PluginID = PluginID Then Return o
        Next
        Return Nothing
    End Function

    Public Overrides Function Fill() As Long
        ' When the nearest base-or-business parent is a Project, its id is copied into the
        ' filter's ProjectID before the base Fill runs. Any other parent leaves that filter value
        ' as it was.
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Project Then
            m_Filter.ProjectID = CType(p, Project).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        ' With ClearOnFill set, the filter is replaced by a fresh PluginFilter after the load. Its
        ' settings, including the project id set above, then apply to this one Fill only.
        If Filter.ClearOnFill Then Filter = New Filter.PluginFilter
        ' Returns the base Fill's count unchanged.
        Return c
    End Function


    ''' <summary>
    ''' Records both the collection's own type and the type of child it holds.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.PluginCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Plugin
    End Sub

End Class
