Option Explicit On
Imports JalneVan.Filter

<Serializable()> Partial Public Class EformProcessCollection
    Inherits BaseCollection
    'Notifications to the parent object
    Public Shadows Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    'Collection filter 
    Private m_Filter As New Filter.EformProcessFilter
    ''' <summary>
    ''' Fill sets ProjectID from a Project parent, and ClearOnFill resets the whole filter
    ''' afterwards.
    ''' </summary>
    Public Shadows Property Filter() As Filter.EformProcessFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.EformProcessFilter)
            m_Filter = value
        End Set
    End Property

    'Add object on existing Processes
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' ItemAdded is raised before the item is wired or stored. A cancelled item is dropped, and
    ''' any other object type throws.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is EformProcess Then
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
    ''' Returns Nothing when an ItemAdded handler cancels the add.
    ''' </summary>
    Public Function AddNew() As EformProcess
        'overload of add that returns the newly created EformProcess object
        Dim cancel As Boolean = False
        Dim obj As New EformProcess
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
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EformProcess
        Get
            ' An index past the end returns Nothing instead of raising an error.
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), EformProcess)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 for a Nothing dataset, otherwise the number of rows in the first table.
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
            Me.Add(New EformProcess)
            ' The new item is read back from the end of the list, which relies on Add
            ' appending it.
            With Me(Me.Count - 1)
                'flow the data down into the object
                If FBFunctions.IsValidColumn(dr, "EformProcessID") Then
                    .EformProcessID = CLng(dr("EformProcessID"))
                End If
                If FBFunctions.IsValidColumn(dr, "Name") Then
                    .Name = CStr(dr("Name"))
                End If
                If FBFunctions.IsValidColumn(dr, "ProjectID") Then
                    .ProjectID = CLng(dr("ProjectID"))
                End If
                If FBFunctions.IsValidColumn(dr, "AutoRun") Then
                    .AutoRun = CLng(dr("AutoRun"))
                End If
                'Reset SyncFlag since the Populate event sets properties as if they changed.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return lc
    End Function
    'Find a EformProcess object in collection by EformProcessID
    Function FindEformProcess(EformProcessID As Long) As EformProcess
        Dim obj As EformProcess
        For Each obj In Me
            If obj.EformProcessID = EformProcessID Then
                Return obj
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The comparison ignores case and surrounding spaces, so " Review " matches "review". Trim
    ''' turns a Nothing name into an empty string. This is the lookup EformProcess.Save uses to
    ''' reject duplicate names.
    ''' </summary>
    Function FindEformProcess(Name As String) As EformProcess
        Dim obj As EformProcess
        For Each obj In Me
            If UCase(Trim(obj.Name)) = UCase(Trim(Name)) Then
                Return obj
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        Sort("Name")
    End Sub

    ''' <summary>
    ''' A Project parent restricts the fill to that project's processes.
    ''' </summary>
    Public Overrides Function Fill() As Long
        'Override the default fill and fill based on the current filter.
        'This is used when a null parent is filled from the data layer
        'its filter is loaded to get the correct children.
        Dim pobj As Object
        pobj = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf pobj Is Project Then
            Dim pProject As Project = CType(pobj, Project)
            m_Filter.ProjectID = pProject.m_ObjectID
        End If
        Dim lc As Long = MyBase.Fill
        If Filter.ClearOnFill Then
            Filter = New JalneVan.Filter.EformProcessFilter
        End If
        Return lc
    End Function
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.EformProcessCollection
        m_ChildObjectType = FBEnumerations.ObjectType.EformProcess
    End Sub

End Class
