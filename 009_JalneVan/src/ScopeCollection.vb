' Keeps Scope objects and builds them from the first table of a DataSet. Fill passes the current
' ScopeFilter to the base fetch and resets the filter afterwards when ClearOnFill is set. The
' returned rows arrive in Populate, which reads known columns by name into new Scope items. Add
' accepts only Scope objects and lets ItemAdded handlers cancel them.
Imports System
Imports System.Data
Imports JalneVan.Filter
Imports JalneVan.Business

<Serializable()>
Public Class ScopeCollection
  Inherits BaseCollection

  Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

  Private m_Filter As ScopeFilter
#Region "Collection Methods"


  Public Property Filter() As ScopeFilter
    Get
      Filter = m_Filter
    End Get
    Set(ByVal Value As ScopeFilter)
      m_Filter = Value
    End Set
  End Property

  Overloads Overrides Sub Add(ByVal NewItem As Object)
    Add(NewItem, True)
  End Sub

  Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
    Dim Cancel As Boolean = False
    ' Any other type throws, so the list holds only Scope items.
    If TypeOf (NewItem) Is Scope Then
      RaiseEvent ItemAdded(CType(NewItem, Scope), Cancel)
      If Cancel = False Then
        If Rewire Then WireChild(NewItem)
        List.Add(NewItem)
        m_DataSetDirty = True
      End If
    Else
      Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
    End If
  End Sub

  Public Function AddNew() As Scope

    Dim Cancel As Boolean = False

    Dim NewChildObject As New Scope

    RaiseEvent ItemAdded(NewChildObject, Cancel)

    If Not Cancel Then
      WireChild(NewChildObject)

      List.Add(NewChildObject)

      m_DataSetDirty = True

      Return NewChildObject
    Else
      Return Nothing
    End If
  End Function

  Default Overloads ReadOnly Property Item(ByVal Index As Integer) As Scope

    Get
      If Index <= List.Count - 1 Then
        Return CType(List(Index), Scope)
      End If
      Return Nothing
    End Get
  End Property

#End Region
#Region "Populate"
  Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
    If ds Is Nothing Then Return -1

    Dim NewObject As Scope

    Dim RecordCount As Long = 0

    For Each Row As DataRow In ds.Tables(0).Rows
      RecordCount += 1
      Add(New Scope)

      ' Reads the scope just added back as the last list item before columns are assigned to it.
      NewObject = Me.Item(Count - 1)

      With NewObject
        ' Each column is read only when FBFunctions.IsValidColumn accepts it for this row;
        ' otherwise the property keeps its default.
        If FBFunctions.IsValidColumn(Row, "ScopeID") Then .ScopeID = CType(Row.Item("ScopeID"), Long)
        ' The row's ObjectType column feeds ScopeObjectType.
        If FBFunctions.IsValidColumn(Row, "ObjectType") Then .ScopeObjectType = CType(Row.Item("ObjectType"), Long)
        ' Active is stored as a number: a true column value gives 1 and false gives 0.
        If FBFunctions.IsValidColumn(Row, "Active") Then .Active = IIf(CType(Row.Item("Active"), Boolean), 1, 0)
        If FBFunctions.IsValidColumn(Row, "ScopeName") Then .ScopeName = CType(Row("ScopeName"), String)
        ' Reset after assignment because the setters marked the item as edited.
        .SyncFlag = ObjectSyncFlag.NoChange
      End With
    Next
    MyBase.Populate(ds)

    Return RecordCount

  End Function

#End Region
#Region "Find Scope"

  Public Function FindScope(ByVal ScopeID As Long) As Scope

    Dim Scope As Scope

    For Each Scope In Me
      ' Linear search that returns the first scope with that ID, or Nothing.
      If Scope.ScopeID = ScopeID Then
        Return Scope
      End If
    Next

    Return Nothing

  End Function

  Public Function FindDocLocation(ByVal ScopeID As Long) As Scope

    Dim Scope As Scope

    For Each Scope In Me
      ' Same ID lookup as FindScope.
      If Scope.ScopeID = ScopeID Then
        Return Scope
      End If
    Next

    Return Nothing
  End Function
#End Region
#Region "Sort"

  Public Overloads Sub Sort()
    ' Default ordering is by ScopeID.
    Sort("ScopeID")
  End Sub

#End Region


#Region "Fill"

  Public Overloads Overrides Function Fill() As Long
    Dim ParentObject As Object

    ParentObject = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
    Dim c = MyBase.Fill()
    If Me.Filter.ClearOnFill Then
      Me.Filter = New ScopeFilter
    End If
    Return c

  End Function
#End Region

#Region "New"

  Public Sub New()
    m_Filter = New ScopeFilter
    m_ObjectType = FBEnumerations.ObjectType.ScopeCollection
    m_ChildObjectType = FBEnumerations.ObjectType.Scope
  End Sub
#End Region

End Class
