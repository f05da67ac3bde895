''' <summary>
''' Holds FormToken items, mostly built from a data set whose first table has one row per token.
''' Both Add and AddNew raise ItemAdded before storing, so a handler can cancel by setting Cancel,
''' and only accepted tokens are wired and kept. Fill lets the base class load the tokens, then
''' resets the filter when ClearOnFill is set. Sort puts tokens in descending ID order.
''' </summary>
<System.Serializable()> _
Public Class FormTokenCollection
    Inherits BaseCollection

    Private m_Filter As New Filter.FormTokenFilter
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    Public Property Filter() As Filter.FormTokenFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Filter.FormTokenFilter)
            m_Filter = value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim bCancel As Boolean = False

        ' Non-FormToken objects throw, so the list holds only tokens.
        If TypeOf NewItem Is FormToken Then
            RaiseEvent ItemAdded(CType(NewItem, FormToken), bCancel)
            If Not bCancel Then
                ' Passing Rewire as False skips wiring for a token that is already attached.
                If Rewire Then WireChild(CType(NewItem, Base))
                MyBase.List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New System.Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As FormToken
        Dim bCancel As Boolean = False
        Dim AddedItem As New FormToken

        RaiseEvent ItemAdded(AddedItem, bCancel)
        If Not bCancel Then
            WireChild(AddedItem)
            MyBase.List.Add(AddedItem)
            AddNew = AddedItem
        Else
            AddNew = Nothing
        End If
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As FormToken
        Get
            ' Returns Nothing past the end; for example, with 2 items, index 2 gives Nothing.
            If index <= MyBase.List.Count - 1 Then
                Item = CType(MyBase.List.Item(index), FormToken)
            Else
                Item = Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1
        Dim NumItems As Long = 0

        For Each dr As DataRow In ds.Tables(0).Rows
            ' Counted before Add, so a row whose token is vetoed by ItemAdded still counts, and
            ' its token is filled but not kept.
            NumItems += 1
            Dim oToken As New FormToken
            ' The token is added before its fields are set, so an ItemAdded handler sees an empty
            ' token.
            Me.Add(oToken)
            With oToken
                If FBFunctions.IsValidColumn(dr, "FormTokenID") Then .FormTokenID = dr.Item("FormTokenID")
                If FBFunctions.IsValidColumn(dr, "EformID") Then .EformID = dr.Item("EformID")
                If FBFunctions.IsValidColumn(dr, "CreatedDate") Then .CreatedDate = dr.Item("CreatedDate")
                If FBFunctions.IsValidColumn(dr, "ExpireDate") Then .ExpireDate = dr.Item("ExpireDate")
                If FBFunctions.IsValidColumn(dr, "UsedDate") Then .UsedDate = dr.Item("UsedDate")
                If FBFunctions.IsValidColumn(dr, "Code") Then .Code = dr.Item("Code")
                If FBFunctions.IsValidColumn(dr, "Note") Then .Note = dr.Item("Note")
                If FBFunctions.IsValidColumn(dr, "Status") Then
                    ' The stored value is converted to Integer first and then cast to the enum.
                    .Status = CType(CType(dr.Item("Status"), Integer), FBEnumerations.AccessCodeStatus)
                End If
                If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = dr.Item("DocumentID")

                ' Resets the state left by the assignments so loaded tokens count as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return NumItems
    End Function

    Public Overloads Sub Sort()
        ' Descending ID order, so higher IDs come first.
        MyBase.Sort("FormTokenID desc")
    End Sub

    Public Overrides Function Fill() As Long
        Dim o As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        Fill = MyBase.Fill()

        'Clear the filters
        If Filter.ClearOnFill = True Then
            ' A fresh filter keeps one Fill's criteria from carrying into the next.
            Filter = New Filter.FormTokenFilter
        End If
    End Function

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.FormTokenCollection
        m_ChildObjectType = FBEnumerations.ObjectType.FormToken
    End Sub

End Class
