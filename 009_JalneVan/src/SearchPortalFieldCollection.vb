' Holds the SearchPortalField items of a portal and loads them from a DataSet. Items enter through
' Add or AddNew, and each raises ItemAdded first so a handler can veto the item. Populate turns
' the rows of the first table into items, then resets their sync flags so loaded rows do not look
' edited. Fill puts the parent project's ID into the filter before the base Fill runs, and it may
' reset the filter afterwards.
Imports JalneVan.Business

<Serializable()>
Public Class SearchPortalFieldCollection
    Inherits BaseCollection

#Region "Object Properties"
    ''' <summary>
    ''' A handler sets Cancel to True to keep the item out. Add and AddNew then skip both WireChild
    ''' and the list.
    ''' </summary>
    Public Event ItemAdded(NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.SearchPortalFieldFilter
    Public Shadows Property Filter() As Filter.SearchPortalFieldFilter
        Get
            Return m_Filter
        End Get
        Set(value As Filter.SearchPortalFieldFilter)
            m_Filter = value
        End Set
    End Property
    Public Overrides Sub Add(NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' With Rewire False the item is added without calling WireChild. Any type other than
    ''' SearchPortalField throws before the event is raised.
    ''' </summary>
    Public Overrides Sub Add(NewItem As Object, Rewire As Boolean)
        Dim Cancel As Boolean = False
        If TypeOf NewItem Is SearchPortalField Then
            RaiseEvent ItemAdded(CType(NewItem, SearchPortalField), Cancel)
            If Cancel = False Then
                If Rewire = True Then WireChild(CType(NewItem, Base))
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    Public Function AddNew() As SearchPortalField
        Dim Cancel As Boolean = False
        Dim oObject = New SearchPortalField()
        RaiseEvent ItemAdded(CType(oObject, Base), Cancel)
        If Cancel = False Then
            WireChild(oObject)
            List.Add(oObject)
            Return oObject
        Else
            ' A cancelled item is dropped and the caller gets Nothing, so check the result before
            ' using it.
            Return Nothing
        End If
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As SearchPortalField
        Get
            ' An index past the end returns Nothing instead of throwing. A negative index is not
            ' caught here and goes straight to List.
            If index > List.Count - 1 Then
                Return Nothing
            End If
            Return CType(List(index), SearchPortalField)
        End Get
    End Property
#End Region

#Region "Object Methods"
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.SearchPortalFieldCollection
        m_ChildObjectType = FBEnumerations.ObjectType.SearchPortalField
    End Sub
    Public Overrides Function Populate(ds As DataSet) As Long
        ' A missing DataSet returns -1, which differs from the 0 of an empty table. Only Tables(0)
        ' is read.
        If ds Is Nothing Then Return -1
        Dim lRowCount As Long = 0

        For Each R As DataRow In ds.Tables(0).Rows
            lRowCount = lRowCount + 1 'This allows us to keep track of the number of records processed. Which is used as the "Record Number" in the business object.
            Me.Add(New SearchPortalField())
            With Me(Me.Count - 1)
                ' A column is copied only when IsValidColumn accepts it. A missing column leaves
                ' its default: 0, False, an empty string or Active.
                If FBFunctions.IsValidColumn(R, "SearchPortalFieldID") Then .SearchPortalFieldID = CLng(R("SearchPortalFieldID"))
                If FBFunctions.IsValidColumn(R, "FieldID") Then .FieldID = CLng(R("FieldID"))
                If FBFunctions.IsValidColumn(R, "EnableSearch") Then .EnableSearch = CBool(R("EnableSearch"))
                If FBFunctions.IsValidColumn(R, "EnableDisplay") Then .EnableDisplay = CBool(R("EnableDisplay"))
                If FBFunctions.IsValidColumn(R, "SortOrder") Then .SortOrder = CInt(R("SortOrder"))
                If FBFunctions.IsValidColumn(R, "DisplayName") Then .DisplayName = CStr(R("DisplayName"))
                If FBFunctions.IsValidColumn(R, "Status") Then .Status = CType(R("Status"), FBEnumerations.SearchPortalFieldStatus)
                ' The setters above raised the flag to Edit, and setting None afterwards marks the
                ' item as just loaded.
                .SyncFlag = FBEnumerations.ObjectSyncFlag.None
            End With
        Next
        MyBase.Populate(ds)
        Return lRowCount
    End Function
    Public Function Find(FieldID As Long) As SearchPortalField
        For Each oItem As SearchPortalField In Me
            ' Returns the first item whose FieldID matches, or Nothing if none does. A later
            ' duplicate is never reached.
            If oItem.FieldID = FieldID Then Return oItem
        Next
        Return Nothing
    End Function
    Public Overrides Function Fill() As Long
        Dim oParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Dim lCount As Long
        If TypeOf oParent Is Project Then
            Dim oProject As Project = CType(oParent, Project)
            m_Filter.ProjectID = oProject.ProjectID
        End If

        lCount = MyBase.Fill()
        ' With ClearOnFill set, the filter is replaced after loading. The next Fill then starts
        ' without this ProjectID or any other criteria set now.
        If Me.Filter.ClearOnFill = True Then Me.Filter = New Filter.SearchPortalFieldFilter
        Return lCount
    End Function
    Public Overloads Sub Sort()
        MyBase.Sort("SortOrder")
    End Sub
#End Region
End Class
