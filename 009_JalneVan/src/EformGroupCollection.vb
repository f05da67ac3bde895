Option Explicit On

Imports JalneVan.Filter
''' <summary>
''' Holds only EformGroup items, which link a form to a user group. Items added with NoChange
''' are switched to Add by the handler below.
''' </summary>
<Serializable()> Public Class EFormGroupCollection
    Inherits BaseCollection
    'Notifications to the parent object
    Public Shadows Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    'Collection filter 
    Private m_Filter As New Filter.EformGroupFilter
    Public Shadows Property Filter() As Filter.EformGroupFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.EformGroupFilter)
            m_Filter = value
        End Set
    End Property

    'Add object on existing EformGroups
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub


    ''' <summary>
    ''' ItemAdded is raised before the item is wired or stored. A cancelled item is silently
    ''' dropped, and any other object type throws.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim cancel As Boolean = False
        If TypeOf NewItem Is EformGroup Then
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
    Public Function AddNew() As EformGroup
        'overload of add that returns the newly created EformGroup object
        Dim cancel As Boolean = False
        Dim obj As New EformGroup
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
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As EformGroup
        Get
            ' An index past the end returns Nothing instead of raising an error.
            If index <= List.Count - 1 Then
                Return DirectCast(List(index), EformGroup)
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
            Dim EG As New EformGroup
            ' The item is added before its fields are set, so the ItemAdded handler may mark
            ' it Add. The reset at the end of the With block undoes that for loaded rows.
            Me.Add(EG)
            With EG
                'flow the data down into the object
                If FBFunctions.IsValidColumn(dr, "EformGroupID") Then
                    .EformGroupID = CLng(dr("EformGroupID"))
                End If
                If FBFunctions.IsValidColumn(dr, "EformID") Then
                    .EformID = CLng(dr("EformID"))
                End If
                If FBFunctions.IsValidColumn(dr, "GroupID") Then
                    .GroupID = CLng(dr("GroupID"))
                End If
                If FBFunctions.IsValidColumn(dr, "ParentEformID") Then
                    .ParentEformID = CLng(dr("ParentEformID"))
                End If
                If FBFunctions.IsValidColumn(dr, "Priority") Then
                    .Priority = CLng(dr("Priority"))
                End If

                'Reset SyncFlag since the Populate event sets properties as if they changed.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
            End With

        Next
        MyBase.Populate(ds)
        Return lc
    End Function

    'Find a EformGroup object in collection by EformGroupID
    Function FindEformGroup(EformGroupID As Long) As EformGroup
        Dim obj As EformGroup
        For Each obj In Me
            If obj.EformGroupID = EformGroupID Then
                Return obj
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
        ' A parent form restricts the fill to groups whose ParentEformID is that form's ID.
        If TypeOf pobj Is Eform Then
            Dim pEform As Eform = CType(pobj, Eform)
            Me.Filter.ParentEformID = pEform.m_ObjectID
        End If

        Dim lc As Long = MyBase.Fill
        ' Clearing the filter keeps the next Fill from reusing these criteria.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.EformGroupFilter
        End If
        Return lc
    End Function
    ''' <summary>
    ''' Sync requires a parent Eform that has already been saved. The checks run in order, so a
    ''' missing parent is reported before a parent of the wrong type.
    ''' </summary>
    Public Overrides Function Sync() As Boolean
        'Syncs contents of child to server.
        Dim pobj As Object
        Dim peform As Eform
        pobj = FBFunctions.FindParent(Me, FBEnumerations.ObjectType.AnyBase_Or_Business)
        If pobj Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, New Exception("Cannot perform sync on empty parent"), Nothing)
        End If
        If Not TypeOf pobj Is Eform Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, New Exception("Parent must be a Form"), Nothing)
        End If
        peform = pobj
        ' An EFormID of zero means the form has no database row yet, so group rows would have
        ' no form to reference.
        If peform.EFormID = 0 Then
            Throw New FBException(FBEnumerations.ErrorCodes.Group_Sync_Custom_Error, New Exception("Parent EFormID must not be zero.  Save Form first."), Nothing)
        End If
        Return FB_Sync(Me, m_Parent, FBEnumerations.SyncType.EFormGroups)

    End Function
    Private Sub SyncEFormGroupCollection_ItemAdded(NewItem As JalneVan.Base, ByRef Cancel As Boolean) Handles Me.ItemAdded
        'trap if this object gets added directly to the collection instead of using the AddNew method
        If NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
            'Ensures this new child gets inserted instead of updated.
            NewItem.SyncFlag = FBEnumerations.ObjectSyncFlag.Add
        End If
    End Sub
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.EFormGroupCollection
        m_ChildObjectType = FBEnumerations.ObjectType.EFormGroup
    End Sub

End Class
