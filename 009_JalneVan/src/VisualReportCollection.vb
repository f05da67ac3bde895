' Holds the visual reports under a parent. Fill limits the query to a parent project and loads it,
' Populate turns each returned row into a VisualReport, and the two Find methods search the loaded
' list by ID or by name. Every addition raises ItemAdded, and its handler can cancel the addition
' through the ByRef flag.
Imports Core.Models.Enums

<Serializable()> _
Public Class VisualReportCollection
 Inherits BaseCollection
 Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

 Private m_Filter As Filter.VisualReportFilter = New Filter.VisualReportFilter

 Public Shadows Property Filter() As Filter.VisualReportFilter
  Get
   Return m_Filter
  End Get
  Set(ByVal value As Filter.VisualReportFilter)
   m_Filter = value
  End Set
 End Property

 Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As VisualReport
  Get
   ' Only the upper bound is checked, so an index at or past Count returns Nothing.
   If index <= List.Count - 1 Then
    Return CType(List.Item(index), VisualReport)
   Else
    Return Nothing
   End If
  End Get
 End Property
 ''' <summary>
 ''' After an addition that is not cancelled, this marks the data set dirty, which Add does not do.
 ''' A cancelled addition returns Nothing.
 ''' </summary>
 Public Function AddNew() As VisualReport
  Dim doCancel As Boolean = False
  Dim Obj As New VisualReport
  RaiseEvent ItemAdded(Obj, doCancel)
  If Not doCancel Then
   WireChild(Obj)
   List.Add(Obj)
   m_DataSetDirty = True
   Return Obj
  Else
   Return Nothing
  End If
 End Function
 Public Overrides Function Fill() As Long
  Dim p = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
  If TypeOf p Is Project Then
   Dim parent As Project = CType(p, Project)
   m_Filter.ProjectID = parent.m_ObjectID
  End If
  Dim temp As Long = MyBase.Fill()
  ' With ClearOnFill set, a fresh filter replaces the used one after the fill. Later fills then
  ' start unfiltered, apart from the project ID set above.
  If Filter.ClearOnFill Then Filter = New Filter.VisualReportFilter
  Return temp
 End Function
 Public Overrides Function Populate(ds As DataSet) As Long

  ' Returns -1 for a missing data set; otherwise it returns the number of rows read, not the base
  ' result.
  If ds Is Nothing Then Return -1

  Dim cnt As Long = 0

  For Each row As DataRow In ds.Tables(0).Rows
   cnt += 1
   Dim newReport As New VisualReport
   ' The report is added before its fields are set. If an ItemAdded handler cancels, the report is
   ' still filled and counted but is not kept in the list.
   Me.Add(newReport)
   With newReport
    If FBFunctions.IsValidColumn(row, "VisualReportID") Then .VisualReportID = CLng(row.Item("VisualReportID"))
    If FBFunctions.IsValidColumn(row, "EFormID") Then .EFormID = CLng(row.Item("EFormID"))
    If FBFunctions.IsValidColumn(row, "ProjectID") Then .ProjectID = CLng(row.Item("ProjectID"))
    If FBFunctions.IsValidColumn(row, "Status") Then .Status = CInt(row.Item("Status"))
    If FBFunctions.IsValidColumn(row, "ReportName") Then .Name = CStr(row.Item("ReportName"))
    If FBFunctions.IsValidColumn(row, "ReportType") Then .Type = CInt(row.Item("ReportType"))
    If FBFunctions.IsValidColumn(row, "Published") Then .Published = CInt(row.Item("Published"))
    If FBFunctions.IsValidColumn(row, "UserCreated") Then .UserCreated = CLng(row.Item("UserCreated"))
    If FBFunctions.IsValidColumn(row, "UserModified") Then .LastModifiedUser = CLng(row.Item("UserModified"))
    If FBFunctions.IsValidColumn(row, "DateCreated") Then .DateCreated = CDate(row.Item("DateCreated"))
    If FBFunctions.IsValidColumn(row, "DateModified") Then .LastModifiedDate = CDate(row.Item("DateModified"))
    If FBFunctions.IsValidColumn(row, "HeaderContent") Then .HeaderContent = CStr(row.Item("HeaderContent"))
    ' The setters above flag the report edited, so the flag is reset to NoChange and loaded rows
    ' count as unchanged.
    .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
   End With
  Next

  MyBase.Populate(ds)

  Return cnt

 End Function
 Public Function FindVisualReport(ByVal VisualReportID As Long) As VisualReport
  For Each VisualReport As VisualReport In Me
   If VisualReport.VisualReportID = VisualReportID Then Return VisualReport
  Next
  Return Nothing
 End Function
 Public Function FindVisualReport(ByVal Name As String) As VisualReport
  For Each VisualReport As VisualReport In Me
   ' Names are compared trimmed and upper-cased, so " Q1 Sales" matches "q1 sales", and the first
   ' match is returned.
   If UCase(Trim(VisualReport.Name)) = UCase(Trim(Name)) Then Return VisualReport
  Next
  Return Nothing
 End Function
 Public Sub New()
  MyBase.new()
  m_ObjectType = FBEnumerations.ObjectType.VisualReportCollection
  m_ChildObjectType = FBEnumerations.ObjectType.VisualReport
  m_IsData = False
  m_IsTransactional = False
 End Sub
 Public Overrides Sub Add(ByVal NewItem As Object)
  Add(NewItem, True)
 End Sub
 ''' <summary>
 ''' Any object that is not a VisualReport throws. With Rewire set to False, the item is added
 ''' without WireChild.
 ''' </summary>
 Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
  Dim doCancel As Boolean = False
  If TypeOf NewItem Is VisualReport Then
   RaiseEvent ItemAdded(CType(NewItem, VisualReport), doCancel)
   If Not doCancel Then
    If Rewire Then WireChild(NewItem)
    List.Add(NewItem)
   End If
  Else
   Throw New Exception("Collection does not support this object type")
  End If
 End Sub
 Public Overloads Sub Sort()
  Sort("Name")
 End Sub
End Class
