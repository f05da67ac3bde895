Option Explicit On
Imports JalneVan.Filter


''' <summary>
''' Holds only FieldSecurity items. Any other type passed to Add throws instead of being stored.
''' </summary>
<Serializable()> Public Class FieldSecurityCollection
    Inherits BaseCollection
    'Notifications to the parent object
    Public Shadows Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    'Collection filter 
    Private m_Filter As New Filter.FieldSecurityFilter
    Public Shadows Property Filter() As Filter.FieldSecurityFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.FieldSecurityFilter)
            m_Filter = value
        End Set
    End Property

    'Add object on existing FieldSecurity
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub


    ''' <summary>
    ''' ItemAdded is raised before the item is wired or stored, so a handler that sets Cancel
    ''' keeps it out of the list. Passing Rewire False leaves the item's existing wiring in
    ''' place.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is FieldSecurity Then
            RaiseEvent ItemAdded(NewItem, cancel)
            If cancel = False Then
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when an ItemAdded handler cancels the add, so callers must check the
    ''' result.
    ''' </summary>
    Public Function AddNew() As FieldSecurity
        'overload of add that returns the newly created FieldSecurity object
        Dim cancel As Boolean = False
        Dim obj As New FieldSecurity
        RaiseEvent ItemAdded(obj, cancel)
        If cancel = False Then
            WireChild(obj)
            List.Add(obj)
            Return obj
        Else
            Return Nothing
        End If
    End Function
    'Enable collection to be indexed like an array
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As FieldSecurity
        Get
            ' An index past the end returns Nothing instead of raising an error.
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), FieldSecurity)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns -1 for a Nothing dataset. Otherwise it returns the number of rows read from the
    ''' first table. Columns that fail IsValidColumn leave the item's default value in place.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        'Populate the collection with data from the database
        Dim dr As DataRow
        If ds Is Nothing Then
            Return -1
        End If
        Dim lc As Long = 0
        For Each dr In ds.Tables(0).Rows
            lc += 1
            Dim obj As New FieldSecurity
            Me.Add(obj)
            ' The row's data is written to the item created for it, whether or not Add
            ' stored it.
            With obj
                If FBFunctions.IsValidColumn(dr, "FieldSecurityID") Then
                    .FieldSecurityID = CLng(dr("FieldSecurityID"))
                End If
                If FBFunctions.IsValidColumn(dr, "GroupID") Then
                    .GroupID = CLng(dr("GroupID"))
                End If
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then
                    .ProjectID = CLng(dr("ProjectID"))
                End If
                If FBFunctions.IsValidColumn(dr, "FieldNumber") Then
                    .FieldNumber = CLng(dr("FieldNumber"))
                End If
                If FBFunctions.IsValidColumn(dr, "AccessRights") Then
                    .AccessRights = CLng(dr("AccessRights"))
                End If

                ' The setters above move the flag to Edit, so it is reset to keep freshly
                ' loaded rows from being written back.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return lc

    End Function

    'Find a FieldSecurity object in collection by FieldSecurityID
    Function FindFieldSecurity(FieldSecurityID As Long) As FieldSecurity
        Dim obj As FieldSecurity
        For Each obj In Me
            If obj.FieldSecurityID = FieldSecurityID Then
                Return obj
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A stored zero in GroupID, ProjectID or FieldNumber matches any requested value, and the
    ''' first match in list order wins. For example, an entry with GroupID 5, ProjectID 0 and
    ''' FieldNumber 0 matches a request for group 5, project 12, field 3, and it hides any more
    ''' specific entry that comes after it.
    ''' </summary>
    Public Function FindFieldSecurity(GroupID As Long, ProjectID As Long, FieldNumber As Long) As FieldSecurity
        'Check collection to see if a field security exists for this project, group, field

        Dim this As FieldSecurity
        For Each this In Me
            If (this.GroupID = GroupID Or this.GroupID = 0) And (this.ProjectID = ProjectID Or this.ProjectID = 0) And (this.FieldNumber = FieldNumber Or this.FieldNumber = 0) Then
                Return this
            End If
        Next
        Return Nothing
    End Function

    Public Overrides Function Fill() As Long
        'Override the default fill and fill based on the current filter.
        'This is used when a null parent is filled from the data layer
        'its filter is loaded to get the correct children.
        Dim pobj As Object
        pobj = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf pobj Is Group Then
            Dim pGroup As Group = CType(pobj, Group)
            ' A Group parent narrows the filter to that group, and a Project parent narrows it
            ' to that project.
            m_Filter.GroupID = pGroup.m_ObjectID
        ElseIf TypeOf pobj Is Project Then
            Dim pProject As Project = CType(pobj, Project)
            m_Filter.ProjectID = pProject.m_ObjectID
        End If
        Dim lc As Long = 0
        ' The Long is tested as a Boolean, so the search runs only when GroupID is nonzero.
        ' With only a ProjectID set, Fill returns 0 and loads nothing.
        If m_Filter.GroupID Then
            lc = Search(Me)
        End If
        ' Clearing the filter keeps the next Fill from reusing these criteria.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.FieldSecurityFilter
        End If
        Return lc
    End Function

    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.FieldSecurityCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FieldSecurity
    End Sub

End Class
