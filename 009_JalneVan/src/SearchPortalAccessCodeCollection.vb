' Keeps SearchPortalAccessCode objects belonging to a project and loads them from a DataSet. Fill
' narrows the filter to the parent Project's ID when the collection sits under a project, runs the
' base fetch and resets the filter when ClearOnFill is set. Populate then maps named columns onto
' new items. Add accepts only SearchPortalAccessCode objects and lets ItemAdded handlers reject
' them.
Imports System
Imports JalneVan.Filter
Imports JalneVan.Business

<Serializable()>
Public Class SearchPortalAccessCodeCollection
  Inherits BaseCollection

  Private m_Filter As SearchPortalAccessCodeFilter

#Region "Collection Methods"

  Public Property Filter() As SearchPortalAccessCodeFilter
    Get
      Filter = m_Filter
    End Get
    Set(ByVal Value As SearchPortalAccessCodeFilter)
      m_Filter = Value
    End Set
  End Property

  ''' <summary>
  ''' A handler can set Cancel to True to keep the item out of the list.
  ''' </summary>
  Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

  Overloads Overrides Sub Add(ByVal NewItem As Object)

    Add(NewItem, True)

  End Sub


  Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

    Dim Cancel As Boolean = False

    If TypeOf (NewItem) Is SearchPortalAccessCode Then

      RaiseEvent ItemAdded(CType(NewItem, SearchPortalAccessCode), Cancel)

      If Cancel = False Then
        If Rewire Then WireChild(NewItem)

        List.Add(NewItem)
      End If
    Else
      Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
    End If

  End Sub

  Public Function AddNew() As SearchPortalAccessCode

    Dim Cancel As Boolean = False

    Dim NewChildObject As New SearchPortalAccessCode

    RaiseEvent ItemAdded(NewChildObject, Cancel)

    If Not Cancel Then
      WireChild(NewChildObject)
      List.Add(NewChildObject)
      Return NewChildObject
    Else
      Return Nothing
    End If

  End Function

  Default Overloads ReadOnly Property Item(ByVal Index As Integer) As SearchPortalAccessCode
    Get
      If Index <= List.Count - 1 Then
        Return CType(List(Index), SearchPortalAccessCode)
      End If
      Return Nothing
    End Get
  End Property

#End Region
#Region "Populate"
  Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
    If ds Is Nothing Then Return -1

    Dim Row As DataRow
    Dim NewObject As SearchPortalAccessCode

    Dim RecordCount As Long = 0

    For Each Row In ds.Tables(0).Rows
      RecordCount = RecordCount + 1
      NewObject = New SearchPortalAccessCode
      Add(NewObject)
      With NewObject
         If FBFunctions.IsValidColumn(Row, "SearchPortalAccessCodeID") Then .SearchPortalAccessCodeID = CType(Row.Item("SearchPortalAccessCodeID"), Long)
         If FBFunctions.IsValidColumn(Row, "ProjectID") Then .ProjectID = CType(Row.Item("ProjectID"), Long)
         ' Dates are cast straight from the row; IsValidColumn decides whether each one is read at
         ' all.
         If FBFunctions.IsValidColumn(Row, "CreatedDate") Then .CreatedDate = CType(Row.Item("CreatedDate"), Date)
         If FBFunctions.IsValidColumn(Row, "ExpireDate") Then .ExpireDate = CType(Row.Item("ExpireDate"), Date)
         If FBFunctions.IsValidColumn(Row, "UsedDate") Then .UsedDate = CType(Row.Item("UsedDate"), Date)
         If FBFunctions.IsValidColumn(Row, "Code") Then .Code = CType(Row.Item("Code"), String)
         If FBFunctions.IsValidColumn(Row, "Note") Then .Note = CType(Row.Item("Note"), String)
        ' The raw row value is cast to the AccessCodeStatus enumeration.
        If FBFunctions.IsValidColumn(Row, "Status") Then .Status = CType(Row.Item("Status"), FBEnumerations.AccessCodeStatus)

        ' Marks the loaded item as unchanged once all columns are set.
        .SyncFlag = ObjectSyncFlag.NoChange

      End With
    Next

    MyBase.Populate(ds)

    Return RecordCount

  End Function

#End Region
#Region "Find SearchPortalAccessCode"
  Public Function FindSearchPortalAccessCode(ByVal SearchPortalAccessCodeID As Long) As SearchPortalAccessCode

    Dim SearchPortalAccessCode As SearchPortalAccessCode

    For Each SearchPortalAccessCode In Me
      ' Both IDs become trimmed, upper-cased strings before the comparison; for Long values this
      ' matches a numeric comparison, since 42 and 42 both become "42".
      If UCase(Trim(SearchPortalAccessCode.SearchPortalAccessCodeID)) = UCase(Trim(SearchPortalAccessCodeID)) Then
        Return SearchPortalAccessCode
      End If
    Next

    Return Nothing

  End Function
#End Region
#Region "Sort"
  Public Overloads Sub Sort()
    ' Default ordering puts the highest SearchPortalAccessCodeID first.
    Sort("SearchPortalAccessCodeID desc")
  End Sub
#End Region
#Region "Fill"

  Public Overloads Overrides Function Fill() As Long
    Dim ParentObject As Object
    Dim Project As Project

    ParentObject = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

    ' Only a Project parent sets ProjectID on the filter; otherwise the filter keeps its existing
    ' value.
    If TypeOf (ParentObject) Is Project Then
      Project = CType(ParentObject, Project)
      Me.m_Filter.ProjectID = Project.ProjectID
    End If
    Dim c = MyBase.Fill()
    ' Replacing the filter means later Fills start from default criteria rather than this
    ' project's.
    If Me.Filter.ClearOnFill Then Me.Filter = New SearchPortalAccessCodeFilter
    Return c
  End Function
#End Region

#Region "New"

  Public Sub New()
    ' A filter exists from construction, so Fill can set ProjectID without a null check.
    m_Filter = New SearchPortalAccessCodeFilter
    m_ObjectType = FBEnumerations.ObjectType.SearchPortalAccessCodeCollection
    m_ChildObjectType = FBEnumerations.ObjectType.SearchPortalAccessCode
  End Sub

#End Region

End Class
