' Holds the Box objects of one project, loading them from the first table of a DataSet and finding
' them by ID or by name. Add and AddNew raise ItemAdded with a ByRef Cancel flag, so subscribers
' can veto an item before it is wired and listed. Fill sets the filter's ProjectID from a parent
' Project before the base class loads. Box.Save relies on this collection to detect a duplicate
' name.
Imports JalneVan.Business
Imports JalneVan.FBEnumerations

<Serializable()> _
Public Class BoxCollection
    Inherits BaseCollection

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    Private m_Filter As New Filter.BoxFilter
    Public Property Filter() As Filter.BoxFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.BoxFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' A non-Box object raises an FBException; Rewire False lists the item without calling
    ''' WireChild.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is Box Then

            RaiseEvent ItemAdded(CType(NewItem, Box), Cancel)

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
    ''' Returns Nothing when a handler cancels, so callers must check the result before using it.
    ''' </summary>
    Public Function AddNew() As Box

        'This code added so that a derived class can prevent 
        'duplicate keys based upon it's own definition of a duplicate
        Dim Cancel As Boolean = False

        Dim NewObject As New Box

        RaiseEvent ItemAdded(NewObject, Cancel)

        If Cancel = False Then

            WireChild(NewObject)

            Me.List.Add(NewObject)

            Return NewObject

        Else

            Return Nothing

        End If

    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Box
        Get
            ' Indices past the end return Nothing rather than raising an error.
            If index <= (List.Count - 1) Then
                Return CType(List(index), Box)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the DataSet is Nothing, and otherwise the number of rows in its first table.
    ''' The base Populate runs once, after all rows.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As System.Data.DataSet) As Long

        If ds Is Nothing Then
            Return -1
        End If

        Dim Count As Long = 0
        Dim NewRow As DataRow

        For Each NewRow In ds.Tables(0).Rows

            Count = Count + 1
            Dim NewBox As New Box
            Add(NewBox)

            ' Fills the box created for this row, whether or not a handler cancelled its listing.
            With NewBox

                If IsValidColumn(NewRow, "ProjectID") Then .ProjectID = NewRow("ProjectID")

                If IsValidColumn(NewRow, "BoxID") Then .BoxID = NewRow("BoxID")

                If IsValidColumn(NewRow, "Name") Then .Name = NewRow("Name")

                If IsValidColumn(NewRow, "NameAlt") Then .NameAlt = NewRow("NameAlt")

                If IsValidColumn(NewRow, "Location") Then .Location = NewRow("Location")

                If IsValidColumn(NewRow, "FileBegin") Then .FileBegin = NewRow("FileBegin")

                If IsValidColumn(NewRow, "FileEnd") Then .FileEnd = NewRow("FileEnd")

                If IsValidColumn(NewRow, "Year") Then .Year = NewRow("Year")

                ' The stored value is cast to the BoxStatus enumeration.
                If IsValidColumn(NewRow, "Status") Then .Status = CType(NewRow("Status"), BoxStatus)

                If IsValidColumn(NewRow, "CheckedOut") Then .CheckedOut = NewRow("CheckedOut")

                If IsValidColumn(NewRow, "CheckedIn") Then .CheckedIn = NewRow("CheckedIn")

                If IsValidColumn(NewRow, "Destruction") Then .Destruction = NewRow("Destruction")

                If IsValidColumn(NewRow, "Entered") Then .Entered = NewRow("Entered")

                If IsValidColumn(NewRow, "EnteredBy") Then .EnteredBy = NewRow("EnteredBy")

                If IsValidColumn(NewRow, "Comments") Then .Comments = NewRow("Comments")

                ' Cleared after filling, because every assignment above would otherwise leave the
                ' box marked Edit.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With

        Next NewRow

        MyBase.Populate(ds)

        Return Count

    End Function

    Public Function FindBox(ByVal BoxID As Long) As Box

        For Each Item As Box In Me
            If Item.BoxID = BoxID Then
                Return Item
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Matches trimmed, case-insensitive names, so " box 7" finds "BOX 7"; the first match wins.
    ''' </summary>
    Public Function FindBox(ByVal BoxName As String) As Box

        For Each Item As Box In Me
            If UCase$(Trim(Item.Name)) = UCase$(Trim(BoxName)) Then
                Return Item
            End If
        Next

        Return Nothing

    End Function

    Public Overloads Sub Sort()

        Sort("Name")

    End Sub

    Public Overrides Function Fill() As Long

        Dim ParentItem = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Only a Project parent sets the filter; any other parent leaves ProjectID as it was.
        If TypeOf ParentItem Is Project Then
            Dim U As Project = CType(ParentItem, Project)
            m_Filter.ProjectID = U.m_ObjectID
        End If

        Fill = MyBase.Fill()

        ' ClearOnFill swaps in a new BoxFilter so the next Fill starts from default criteria.
        If Filter.ClearOnFill Then Filter = New Filter.BoxFilter

    End Function

    Public Sub New()
        MyBase.New()
        m_ObjectType = Core.Models.Enums.ObjectType.BoxCollection
        m_ChildObjectType = Core.Models.Enums.ObjectType.Box
        m_IsData = True
        m_IsTransactional = False
    End Sub

End Class
