''' <summary>
''' Holds Archive items for a parent object, usually loaded from a data set whose first table has
''' one row per archive. Every insert, through Add or AddNew, first raises ItemAdded so a handler
''' can veto it by setting Cancel. Only accepted items are wired to this collection and stored. Fill
''' narrows m_Filter to the parent project's ID when the parent is a Project, lets the base class do
''' the loading, and may then reset the filter. Lookups go by ID or by trimmed, case-insensitive
''' name.
''' </summary>
<System.Serializable()> _
Public Class ArchiveCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Filter used during Fill; it is replaced by a fresh instance after each Fill when its
    ''' ClearOnFill is set.
    ''' </summary>
    Private m_Filter As New Filter.ArchiveFilter
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Property Filter() As Filter.ArchiveFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.ArchiveFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The default path wires the item to this collection before storing it.
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim bCancel As Boolean = False

        ' Only Archive instances are accepted; any other type raises an FBException, so the list
        ' holds nothing else.
        If TypeOf NewItem Is Archive Then
            RaiseEvent ItemAdded(CType(NewItem, Archive), bCancel)
            If Not bCancel Then
                ' Passing Rewire as False lets a caller insert an item that is already wired
                ' without wiring it again.
                If Rewire Then WireChild(CType(NewItem, Base))
                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As Archive
        Dim bCancel As Boolean = False
        Dim AddedItem As New Archive

        RaiseEvent ItemAdded(AddedItem, bCancel)
        If Not bCancel Then
            WireChild(AddedItem)
            MyBase.List.Add(AddedItem)
            AddNew = AddedItem
        Else
            AddNew = Nothing
        End If
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Archive
        Get
            ' An index past the end yields Nothing instead of an exception; for example, with 3
            ' items, index 3 returns Nothing.
            If index <= MyBase.List.Count - 1 Then
                Item = CType(MyBase.List.Item(index), Archive)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim lNumItems As Long = 0

        For Each dr As DataRow In ds.Tables(0).Rows
            ' The count grows before AddNew, so rows vetoed by an ItemAdded handler are still
            ' counted and the return value can exceed the number of archives added.
            lNumItems += 1
            Dim oNewArchive As Archive = Me.AddNew()
            If oNewArchive Is Nothing Then Continue For
            With oNewArchive
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = dr.Item("ProjectID")
                If FBFunctions.IsValidColumn(dr, "ArchiveID") Then .ArchiveID = dr.Item("ArchiveID")
                If FBFunctions.IsValidColumn(dr, "Archive") Then .Name = dr.Item("Archive")
                If FBFunctions.IsValidColumn(dr, "ArchiveDate") Then .ArchiveDate = dr.Item("ArchiveDate")
                If FBFunctions.IsValidColumn(dr, "ArchiveUser") Then .ArchiveUser = dr.Item("ArchiveUser")
                If FBFunctions.IsValidColumn(dr, "OfflineDate") Then .OfflineDate = dr.Item("OfflineDate")
                If FBFunctions.IsValidColumn(dr, "OfflineUser") Then .OfflineUser = dr.Item("OfflineUser")
                If FBFunctions.IsValidColumn(dr, "NumDocs") Then .NumDocs = dr.Item("NumDocs")
                If FBFunctions.IsValidColumn(dr, "LastUpdate") Then .LastUpdate = dr.Item("LastUpdate")
                If FBFunctions.IsValidColumn(dr, "SyncDate") Then .SyncDate = dr.Item("SyncDate")
                If FBFunctions.IsValidColumn(dr, "OfflineLocation") Then .OfflineLocation = dr.Item("OfflineLocation")
                ' This is read after the Archive column, so when a row has both columns the Name
                ' column wins.
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = dr.Item("Name")

                ' Clears the change state left by the assignments above, so freshly loaded
                ' archives are not treated as edits.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return lNumItems
    End Function

    Public Function FindArchive(ByVal ArchiveID As Long) As Archive
        For Each a As Archive In Me
            ' Both IDs are turned into strings, trimmed and upper-cased before comparing, and the
            ' first match is returned.
            If UCase(Trim(a.ArchiveID)) = UCase(Trim(ArchiveID)) Then Return a
        Next
        Return Nothing
    End Function

    Public Function FindArchive(ByVal ArchiveName As String) As Archive
        For Each a As Archive In Me
            If UCase(Trim(a.Name)) = UCase(Trim(ArchiveName)) Then Return a
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        MyBase.Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf o Is Project Then
            Dim pro As Project = CType(o, Project)
            ' Restricts the load to the owning project's archives; any other parent leaves the
            ' filter as it was.
            m_Filter.ProjectID = pro.m_ObjectID
        End If
        Dim L As Long = MyBase.Fill()

        'Clear the filters
        If Filter.ClearOnFill = True Then
            ' A fresh filter means the next Fill starts without the criteria used by this one.
            Filter = New Filter.ArchiveFilter
        End If

        Return L
    End Function

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ArchiveCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Archive
        m_IsData = True
        m_IsTransactional = False
    End Sub

End Class
