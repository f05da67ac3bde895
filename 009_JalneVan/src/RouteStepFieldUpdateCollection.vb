' Keeps the RouteStepFieldUpdate objects of one route step and loads them from a DataSet. Fill
' takes the route step from the parent tree, narrows the filter to that step's ID and lets the
' base class fetch rows. The rows arrive in Populate, which copies them onto new items by matching
' column names to property names. Items pass through Add, where ItemAdded handlers can cancel
' them, and two FindRouteStepFieldUpdate overloads search by ID or by field number.
Imports System
Imports System.Data
Imports JalneVan.Filter
Imports JalneVan.Business

<Serializable()>
Public Class RouteStepFieldUpdateCollection
  Inherits BaseCollection

  ''' <summary>
  ''' A handler can set Cancel to True to keep the candidate out of the list.
  ''' </summary>
  Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

  Private m_Filter As RouteStepFieldUpdateFilter
#Region "Collection Methods"

  Public Property Filter() As RouteStepFieldUpdateFilter
    Get
      Filter = m_Filter
    End Get
    Set(ByVal Value As RouteStepFieldUpdateFilter)
      m_Filter = Value
    End Set
  End Property

  Overloads Overrides Sub Add(ByVal NewItem As Object)
    Add(NewItem, True)
  End Sub

  Overloads Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
    Dim Cancel As Boolean = False
    If TypeOf (NewItem) Is RouteStepFieldUpdate Then
      RaiseEvent ItemAdded(CType(NewItem, RouteStepFieldUpdate), Cancel)
      If Cancel = False Then
        ' The one-argument Add passes True, so items are wired to this collection unless a caller
        ' passes False.
        If Rewire Then WireChild(NewItem)
        List.Add(NewItem)
        m_DataSetDirty = True
      End If
    Else
      Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
    End If
  End Sub

  Public Function AddNew() As RouteStepFieldUpdate

    Dim Cancel As Boolean = False

    Dim NewChildObject As New RouteStepFieldUpdate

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

  Default Overloads ReadOnly Property Item(ByVal Index As Integer) As RouteStepFieldUpdate
    Get
      ' An index past the end returns Nothing instead of throwing.
      If Index <= List.Count - 1 Then
        Return CType(List(Index), RouteStepFieldUpdate)
      End If
      Return Nothing
    End Get
  End Property

#End Region
#Region "Populate"
  Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long
    If ds Is Nothing Then Return -1

    Dim NewObject As RouteStepFieldUpdate
    Dim Col As DataColumn

    Dim oProps As System.Reflection.PropertyInfo()
    oProps = GetType(RouteStepFieldUpdate).GetProperties
    Dim RecordCount As Long = 0

    For Each Row As DataRow In ds.Tables(0).Rows
      RecordCount += 1
      NewObject = New RouteStepFieldUpdate
      Add(NewObject)

      ' If a handler cancelled the item, it is not the last entry, so the row is skipped, though
      ' RecordCount has already counted it.
      If Count = 0 OrElse Me.Item(Count - 1) IsNot NewObject Then Continue For

      With NewObject
        For Each Col In ds.Tables(0).Columns

          Dim i As Integer
          For i = 0 To oProps.Length - 1
            ' Names match ignoring case and surrounding spaces, so a column named
            ' "updatefieldnumber" sets UpdateFieldNumber.
            If Col.ColumnName.ToUpper.Trim = oProps(i).Name.ToUpper.Trim Then
              If oProps(i).CanWrite Then

                ' Properties whose type derives from BaseCollection one or two levels down are
                ' never set from columns.
                If oProps(i).PropertyType.BaseType Is Nothing OrElse oProps(i).PropertyType.BaseType IsNot GetType(BaseCollection) Then
                  If oProps(i).PropertyType.BaseType IsNot Nothing AndAlso oProps(i).PropertyType.BaseType.BaseType IsNot Nothing AndAlso oProps(i).PropertyType.BaseType.BaseType Is GetType(BaseCollection) Then
                  Else

                    ' A DBNull value leaves the property at its default; for example,
                    ' UpdateFieldValue stays String.Empty.
                    If Not IsDBNull(Row.Item(Col.ColumnName)) Then
                      If (UCase(oProps(i).PropertyType.ToString.Trim) = "BOOLEAN" Or UCase(oProps(i).PropertyType.ToString.Trim) = "SYSTEM.BOOLEAN") Then
                        ' A Boolean property becomes True when the column holds 1 or True, and
                        ' False otherwise.
                        If Row.Item(Col.ColumnName) = 1 Or Row.Item(Col.ColumnName) = True Then
                          oProps(i).SetValue(NewObject, True, Nothing)
                        Else
                          oProps(i).SetValue(NewObject, False, Nothing)
                        End If
                      Else
                        oProps(i).SetValue(NewObject, Row.Item(Col.ColumnName), Nothing)
                      End If

                    End If
                    ' Stops scanning properties once a column has been assigned.
                    Exit For
                  End If
                End If
              End If
            End If
          Next
        Next
        ' The setters above flip the flag to Edit, so it is reset to mark the loaded item as
        ' matching stored data.
        .SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
      End With
    Next

    MyBase.Populate(ds)

    Return RecordCount

  End Function

#End Region
#Region "Find RouteStepFieldUpdate"

  Public Function FindRouteStepFieldUpdate(ByVal RouteStepFieldUpdateID As Long) As RouteStepFieldUpdate

    Dim RouteStepFieldUpdate As RouteStepFieldUpdate

    For Each RouteStepFieldUpdate In Me
      ' A Long argument selects this ID search, while an Integer argument selects the field-number
      ' search below.
      If RouteStepFieldUpdate.RouteStepFieldUpdateID = RouteStepFieldUpdateID Then
        Return RouteStepFieldUpdate
      End If
    Next

    Return Nothing

  End Function

#End Region
#Region "Find By UpdateFieldNumber"

  Public Function FindRouteStepFieldUpdate(ByVal UpdateFieldNumber As Integer) As RouteStepFieldUpdate

    Dim RouteStepFieldUpdate As RouteStepFieldUpdate

    For Each RouteStepFieldUpdate In Me
      ' Returns the first match; Save uses this result to detect clashing field numbers within a
      ' step.
      If RouteStepFieldUpdate.UpdateFieldNumber = UpdateFieldNumber Then
        Return RouteStepFieldUpdate
      End If
    Next

    Return Nothing

  End Function
#End Region
#Region "Sort"

  Public Overloads Sub Sort()
    Sort("UpdateFieldNumber")
  End Sub

#End Region
#Region "Fill"

  Public Overloads Overrides Function Fill() As Long
    Dim ParentObject As Object
    Dim RouteStep As RouteStep

    ParentObject = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

    If TypeOf (ParentObject) Is RouteStep Then
      RouteStep = CType(ParentObject, RouteStep)
      ' Only a RouteStep parent narrows the filter; under any other parent, RouteStepID keeps its
      ' current value.
      Me.m_Filter.RouteStepID = RouteStep.m_ObjectID
    End If

    Dim c = MyBase.Fill()

    ' With ClearOnFill set, the filter is replaced after the fetch, so the next Fill starts from
    ' default criteria.
    If Me.Filter.ClearOnFill Then
      Me.Filter = New RouteStepFieldUpdateFilter
    End If

    Return c
  End Function

#End Region
#Region "New"

  Public Sub New()
    m_Filter = New RouteStepFieldUpdateFilter
    m_ObjectType = FBEnumerations.ObjectType.RouteStepFieldUpdateCollection
    m_ChildObjectType = FBEnumerations.ObjectType.RouteStepFieldUpdate
  End Sub
#End Region

End Class
