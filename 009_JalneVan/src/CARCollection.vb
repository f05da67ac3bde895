' Holds the CAR objects belonging to a file, loaded from the first table of a DataSet. Add and
' AddNew raise ItemAdded with a ByRef Cancel flag before an item is wired and listed, and Populate
' fills each new row through the indexer. Fill derives the FileID filter from a parent File,
' preferring its FilePtr when set, then lets the base class load and may reset the filter.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations

<Serializable()> _
Public Class CARCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.CARFilter
    Public Property Filter() As Filter.CARFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.CARFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only CAR objects are accepted; anything else throws an FBException before the event is
    ''' raised.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is CAR Then

            RaiseEvent ItemAdded(CType(NewItem, CAR), Cancel)

            If Cancel = False Then

                If Rewire Then
                    WireChild(CType(NewItem, Base))
                End If

                Me.List.Add(NewItem)

            End If

        Else

            Throw New FBException(ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels the new CAR.
    ''' </summary>
    Public Function AddNew() As CAR

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        Dim NewObject As New CAR

        RaiseEvent ItemAdded(NewObject, Cancel)

        If Cancel = False Then

            WireChild(NewObject)

            Me.List.Add(NewObject)

            Return NewObject

        Else

            Return Nothing

        End If

    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As CAR
        Get
            ' An index beyond the last item returns Nothing.
            If index <= (List.Count - 1) Then
                Return CType(List(index), CAR)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing DataSet, and otherwise the number of rows read from the first
    ''' table.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long

        If ds Is Nothing Then
            Return -1
        End If

        Dim Count As Long = 0
        Dim NewRow As DataRow

        For Each NewRow In ds.Tables(0).Rows

            Count = Count + 1
            Add(New CAR)

            ' Fills the element at the end of the list, where Add places an accepted CAR.
            With Me(Me.Count - 1)

                If IsValidColumn(NewRow, "FileID") Then .FileID = NewRow("FileID")

                If IsValidColumn(NewRow, "CARID") Then .CARID = NewRow("CARID")

                If IsValidColumn(NewRow, "Roll") Then .Roll = NewRow("Roll")

                If IsValidColumn(NewRow, "Frame") Then .Frame = NewRow("Frame")

                If IsValidColumn(NewRow, "Status") Then .Status = NewRow("Status")

                If IsValidColumn(NewRow, "Divider") Then .Divider = NewRow("Divider")

                ' Set last, so the loaded CAR carries NoChange whatever the assignments above did
                ' to its flag.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With

        Next NewRow

        MyBase.Populate(ds)

        Return Count

    End Function

    Public Function FindCAR(ByVal CARID As Long) As CAR

        For Each C As CAR In Me
            ' Compares the trimmed upper-case text of the two Long IDs, which matches exactly when
            ' the numbers are equal.
            If UCase$(Trim(C.CARID)) = UCase$(Trim(CARID)) Then
                Return C
            End If
        Next

        Return Nothing

    End Function

    Public Overloads Sub Sort()

        Sort("DueDate")

    End Sub

    Public Overrides Function Fill() As Long

        Dim ParentItem = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf ParentItem Is File Then
            Dim U As File = CType(ParentItem, File)
            m_Filter.FileID = U.m_ObjectID
            ' A FilePtr that differs from Nothing replaces the file's own ID; for example, a file
            ' with ID 12 and FilePtr 40 filters CARs by FileID 40.
            If U.FilePtr <> Nothing Then m_Filter.FileID = U.FilePtr
        End If

        Fill = MyBase.Fill()

        ' With ClearOnFill set, a fresh CARFilter replaces the used one for the next Fill.
        If Filter.ClearOnFill Then Filter = New Filter.CARFilter

    End Function

    Public Sub New()
        MyBase.New()
        m_ObjectType = Core.Models.Enums.ObjectType.CARCollection
        m_ChildObjectType = Core.Models.Enums.ObjectType.CAR
        m_IsData = True
        m_IsTransactional = False
    End Sub

End Class
