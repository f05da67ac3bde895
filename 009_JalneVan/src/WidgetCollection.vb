' Keeps a list of Widget objects, builds them from DataSet rows and looks them up by name or ID.
' Add accepts only Widget instances. It raises ItemAdded so a handler can stop the insert by
' setting Cancel, then wires and stores the item. Populate makes one widget per row of the first
' table and copies the known columns. It then resets each widget's SyncFlag to NoChange. Fill
' swaps in a fresh filter afterwards when the filter's ClearOnFill is set.
Imports System.Collections.Generic

<Serializable()> Public Class WidgetCollection
    Inherits BaseCollection

#Region " Member Variables "

    ''' <summary>
    ''' Replaced by a new WidgetFilter after any Fill run while ClearOnFill is set, so later fills
    ''' start unfiltered.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.WidgetFilter
#End Region

#Region " Events "

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region " Properties "

    Public Property Filter() As JalneVan.Filter.WidgetFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.WidgetFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' With Rewire False the item is stored without WireChild; a cancelled add leaves the list
    ''' unchanged, and any non-Widget argument throws FBException.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim blnCancel As Boolean = False
        If TypeOf (NewItem) Is Widget Then
            RaiseEvent ItemAdded(CType(NewItem, Widget), blnCancel)
            If Not blnCancel Then
                If Rewire Then WireChild(CType(NewItem, Base))
                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Always wires the new widget, and returns Nothing when a handler cancels, so callers must
    ''' check the result before use.
    ''' </summary>
    Public Shadows Function AddNew() As Widget
        Dim blnCancel As Boolean = False
        Dim newWidget As New Widget
        RaiseEvent ItemAdded(newWidget, blnCancel)
        If Not blnCancel Then
            WireChild(newWidget)
            MyBase.List.Add(newWidget)
            Return newWidget
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Example: with 3 items, index 3 fails 3 &lt;= 2 and yields Nothing instead of an exception.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As Widget
        Get
            If index <= Me.List.Count - 1 Then
                Return CType(Me.List(index), Widget)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of rows read, or -1 when ds is Nothing; only Tables(0) is read. Each
    ''' widget is added before its fields are set, so ItemAdded handlers see a widget with default
    ''' values.
    ''' </summary>
    Public Overrides Function Populate(ds As DataSet) As Long
        Dim currentCount As Long
        Dim dr As DataRow
        If ds Is Nothing Then Return -1
        currentCount = 0
        For Each dr In ds.Tables(0).Rows
            currentCount = currentCount + 1
            Dim newWidget As New Widget
            Me.Add(newWidget)
            With newWidget
                If FBFunctions.IsValidColumn(dr, "WidgetID") Then .WidgetID = CType(dr("WidgetID"), Long)
                If FBFunctions.IsValidColumn(dr, "WidgetGUID") Then .WidgetGUID = CType(dr("WidgetGUID"), String)
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CType(dr("Name"), String)
                If FBFunctions.IsValidColumn(dr, "Title") Then .Title = CType(dr("Title"), String)
                If FBFunctions.IsValidColumn(dr, "WidgetURL") Then .WidgetURL = CType(dr("WidgetURL"), String)
                If FBFunctions.IsValidColumn(dr, "EditURL") Then .EditURL = CType(dr("EditURL"), String)
                If FBFunctions.IsValidColumn(dr, "LastCreated") Then .LastCreated = CType(dr("LastCreated"), Date)
                If FBFunctions.IsValidColumn(dr, "LastModified") Then .LastModified = CType(dr("LastModified"), Date)
                If FBFunctions.IsValidColumn(dr, "Rights") Then .Rights = CType(dr("Rights"), Integer)
                ' Accepts the flag stored either as the number 1 or as Boolean True; any other
                ' value gives False.
                If FBFunctions.IsValidColumn(dr, "IsDefault") Then .IsDefault = CType(IIf((dr("IsDefault") = 1) Or (dr("IsDefault") = True), True, False), Boolean)
                If FBFunctions.IsValidColumn(dr, "IsActive") Then .Active = CType(IIf((dr("IsActive") = 1) Or (dr("IsActive") = True), True, False), Boolean)
                If FBFunctions.IsValidColumn(dr, "ColNumber") Then .ColumnNumber = CType(dr("ColNumber"), Integer)
                If FBFunctions.IsValidColumn(dr, "RowNumber") Then .RowNumber = CType(dr("RowNumber"), Integer)
                If FBFunctions.IsValidColumn(dr, "IsEditable") Then .Editable = CType(IIf((dr("IsEditable") = 1) Or (dr("IsEditable") = True), True, False), Boolean)
                ' The setters above may have moved the flag to Edit, so it is forced back so
                ' freshly loaded widgets are not treated as changed.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return currentCount
    End Function

    ''' <summary>
    ''' Returns the first widget whose trimmed, upper-cased name equals the argument's, e.g. "
    ''' Sales" matches "sales"; returns Nothing when none matches.
    ''' </summary>
    Public Function FindWidget(ByVal Name As String) As Widget
        Dim S As Widget
        For Each S In Me
            If UCase(Trim(S.Name)) = UCase(Trim(Name)) Then
                Return S
            End If
        Next S
        Return Nothing
    End Function
    Public Function FindWidget(ByVal WidgetID As Long) As Widget
        Dim S As Widget
        For Each S In Me
            ' Find by WidgetID
            If S.WidgetID = WidgetID Then
                Return S
            End If
        Next S
        Return Nothing
    End Function

    Public Overrides Function Fill() As Long
        Dim currentCount As Long
        currentCount = MyBase.Fill()
        ' Clearing happens only after the base Fill has run with the current filter.
        If Me.Filter.ClearOnFill Then
            Me.Filter = New JalneVan.Filter.WidgetFilter
        End If
        Return currentCount
    End Function

#End Region

#Region " Constructors "

    Public Sub New()
        Me.m_ObjectType = FBEnumerations.ObjectType.WidgetCollection
        Me.m_ChildObjectType = FBEnumerations.ObjectType.Widget
    End Sub

#End Region

End Class
