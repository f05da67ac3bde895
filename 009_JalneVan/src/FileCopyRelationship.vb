''' <summary>
''' Links a project to a matched project, whose files are copied by the matches and mappings of this relationship.
''' </summary>
<Serializable()>
Public Class FileCopyRelationship
    Inherits Base

    ''' <summary>
    ''' Fields start at zero or empty; Status has no initializer and starts at the enum's zero
    ''' value.
    ''' </summary>
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_MatchedProjectID As Long = 0
    ''' <summary>
    ''' CopyRelatedFiles and RelationshipType are plain Integers, stored and loaded as given with no
    ''' range check.
    ''' </summary>
    Private m_CopyRelatedFiles As Integer = 0
    Private m_RelationshipType As Integer = 0
    Private m_Status As FBEnumerations.FileCopyRelationshipStatus

    ''' <summary>
    ''' The ID is kept in the inherited m_ObjectID, so any code that reads m_ObjectID from this
    ''' object gets the relationship ID.
    ''' </summary>
    Public Property FileCopyRelationshipID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Each setter here flags a NoChange object as Edit and leaves any other flag as it is,
            ' even when the value does not change.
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

    Public Property MatchedProjectID() As Long
        Get
            Return m_MatchedProjectID
        End Get
        Set(ByVal Value As Long)
            m_MatchedProjectID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property CopyRelatedFiles() As Integer
        Get
            Return m_CopyRelatedFiles
        End Get
        Set(ByVal Value As Integer)
            m_CopyRelatedFiles = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property RelationshipType() As Integer
        Get
            Return m_RelationshipType
        End Get
        Set(ByVal Value As Integer)
            m_RelationshipType = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Status() As FBEnumerations.FileCopyRelationshipStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.FileCopyRelationshipStatus)
            m_Status = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property


    ''' <summary>
    ''' The field mappings and the matches of this relationship; their Fill is limited to it.
    ''' </summary>
    Public Property FileCopyRelationshipMapping As New FileCopyRelationshipMappingCollection
    ''' <summary>
    ''' Both collections are created by their initializers before the constructor body runs, so the
    ''' WireCollections call in New finds them already set.
    ''' </summary>
    Public Property FileCopyRelationshipMatch As New FileCopyRelationshipMatchCollection

    ''' <summary>
    ''' The body is empty, so the mapping and match collections get no ID updates from here.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    ''' <summary>
    ''' Wires the mapping collection, then the match collection, then lets the base class wire its
    ''' own. A collection assigned later through one of these auto-properties is not passed to
    ''' WireCollection by the setter.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollection(FileCopyRelationshipMapping)
        MyBase.WireCollection(FileCopyRelationshipMatch)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' The object type is set first and the child collections are wired next, so each new
    ''' relationship comes with both collections already wired.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationship
        WireCollections()
    End Sub

End Class

''' <summary>
''' Holds FileCopyRelationship objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class FileCopyRelationshipCollection
    Inherits BaseCollection
    ''' <summary>
    ''' Handlers may set Cancel to True to keep a relationship out of the list; the event is raised
    ''' before wiring or storing.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Private m_Filter As New Filter.FileCopyRelationshipFilter
    Public Shadows Property Filter() As Filter.FileCopyRelationshipFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.FileCopyRelationshipFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Any type other than FileCopyRelationship throws FBException; a cancelled item is dropped
    ''' without an error, and Rewire False skips WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf (NewItem) Is FileCopyRelationship Then
            RaiseEvent ItemAdded(CType(NewItem, FileCopyRelationship), Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result.
    ''' </summary>
    Public Function AddNew() As FileCopyRelationship
        Dim Cancel As Boolean = False
        Dim NewInstance As FileCopyRelationship = New FileCopyRelationship()
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As FileCopyRelationship
        Get
            ' An index past the end gives Nothing; a negative index is not checked.
            If index <= List.Count - 1 Then
                Return CType(List(index), FileCopyRelationship)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the row count, or -1 for a Nothing dataset. Only the relationship's own columns are
    ''' read; the mapping and match collections are not loaded here.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New FileCopyRelationship)
            With Item(Me.Count - 1)

                If FBFunctions.IsValidColumn(dr, "FileCopyRelationshipID") Then .FileCopyRelationshipID = CLng(dr("FileCopyRelationshipID"))
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CLng(dr("ProjectID"))
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CStr(dr("Name"))
                If FBFunctions.IsValidColumn(dr, "MatchedProjectID") Then .MatchedProjectID = CLng(dr("MatchedProjectID"))
                If FBFunctions.IsValidColumn(dr, "CopyRelatedFiles") Then .CopyRelatedFiles = CInt(dr("CopyRelatedFiles"))
                If FBFunctions.IsValidColumn(dr, "RelationshipType") Then .RelationshipType = CInt(dr("RelationshipType"))
                ' Status is read as an Integer and cast, so a number with no named enum member
                ' still loads.
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(CInt(dr("Status")), FBEnumerations.FileCopyRelationshipStatus)
                ' Resets the Edit flag that the setters above set, so a loaded relationship counts
                ' as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return Count
    End Function

    ''' <summary>
    ''' Returns the first relationship with this ID, or Nothing.
    ''' </summary>
    Public Function FindFileCopyRelationship(ByVal FileCopyRelationshipID As Long) As FileCopyRelationship
        For Each o As FileCopyRelationship In Me
            If o.FileCopyRelationshipID = FileCopyRelationshipID Then Return o
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Under a Project parent, the filter takes the project's ID before the base Fill runs; with
    ''' ClearOnFill set, the filter is renewed afterwards so the next Fill starts fresh.
    ''' </summary>
    Public Overrides Function Fill() As Long
        Dim p As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf p Is Project Then
            m_Filter.ProjectID = CType(p, Project).m_ObjectID
        End If
        Dim c As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New Filter.FileCopyRelationshipFilter
        Return c
    End Function


    ''' <summary>
    ''' Records the collection's own type and its item type.
    ''' </summary>
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FileCopyRelationshipCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FileCopyRelationship
    End Sub

End Class
