''' <summary>
''' Keeps the DocumentSec entries of one document, loaded from the first table of a DataSet. Fill
''' takes the filter's DocumentID from the parent Document's OriginID and lets the base collection
''' fetch the rows. Populate turns each row into a DocumentSec and resets its sync flag to NoChange.
''' Add and AddNew both raise ItemAdded first, and a handler that sets Cancel keeps the item out of
''' the list.
''' </summary>
<Serializable()> _
    Public Class DocumentSecCollection
    Inherits BaseCollection

#Region " Init "

    Public Sub New()
        MyBase.New()

        m_ObjectType = FBEnumerations.ObjectType.DocumentSecCollection
        ' The child type matches the only item type Add accepts below.
        m_ChildObjectType = FBEnumerations.ObjectType.DocumentSec
        m_IsData = True
        m_IsTransactional = False

    End Sub

#End Region

#Region " Event Declarations "

    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

#End Region

#Region " Filter Variables "

    Private m_Filter As New Filter.DocumentSecFilter

#End Region

#Region " Collection Filter "

    Public Shadows Property Filter() As Filter.DocumentSecFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.DocumentSecFilter)
            m_Filter = Value
        End Set
    End Property

#End Region

#Region " Add Method "

    Public Overrides Sub Add(ByVal NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is DocumentSec Then
            'Check if we passed the event
            RaiseEvent ItemAdded(NewItem, Cancel)

            If Not Cancel Then
                If Rewire Then
                    Me.WireChild(NewItem)
                End If
                'Add the element
                Me.List.Add(NewItem)
            End If

        Else
            ' Any other type raises an FBException before ItemAdded is raised, so nothing is
            ' added.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                                New System.Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    Public Function AddNew() As DocumentSec
        Dim Cancel As Boolean = False
        Dim NewItem As New DocumentSec

        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            Me.WireChild(NewItem)
            Me.List.Add(NewItem)
            Return NewItem
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region " Items "

    Default Public ReadOnly Property Item(ByVal index As Integer) As DocumentSec
        Get
            ' Only indexes past the end are caught; in a three-item list, index 5 returns Nothing.
            If index <= (List.Count - 1) Then

                Return List.Item(index)

            Else
                Return Nothing

            End If

        End Get
    End Property

#End Region

#Region " Populate "

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim myItem As DataRow
        Dim x As Long
        Dim obj As DocumentSec

        If ds Is Nothing Then Return -1

        ' --- Populate Collection ---
        x = 0
        For Each myItem In ds.Tables(0).Rows

            x = x + 1
            obj = New DocumentSec
            ' The item is added before its fields are set. If an ItemAdded handler cancels, the
            ' row is still read into obj and still counted in x, but it never reaches the list.
            Me.Add(obj)


            With obj

                If FBFunctions.IsValidColumn(myItem, "DocumentID") Then .DocumentID = myItem("DocumentID")
                If FBFunctions.IsValidColumn(myItem, "DocumentSecID") Then .DocumentSecID = myItem("DocumentSecID")
                If FBFunctions.IsValidColumn(myItem, "Status") Then .Status = CType(myItem("Status"), FBEnumerations.DocumentSecStatus)
                If FBFunctions.IsValidColumn(myItem, "UserID") Then .UserID = myItem("UserID")
                If FBFunctions.IsValidColumn(myItem, "SecDate") Then .SecDate = myItem("SecDate")

                'Reset sync flag
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange

            End With

        Next

        Call MyBase.Populate(ds)

        Return x

    End Function

#End Region

    Public Function FindDocumentSec(ByVal DocumentSecID As Long) As DocumentSec

        For Each d As DocumentSec In Me

            ' Both Long IDs are compared through their trimmed upper-case text, which for whole
            ' numbers matches only equal values.
            If UCase(Trim(d.DocumentSecID)) = UCase(Trim(DocumentSecID)) Then

                Return d

            End If

        Next

        Return Nothing

    End Function

#Region " Sort "

    Public Overloads Sub Sort()
        ' Sorts by the SecDate property, named as a string for the base Sort.
        MyBase.Sort("SecDate")
    End Sub

#End Region

#Region " Fill Override "

    Public Overrides Function Fill() As Long
        Dim Doc As Document
        Dim [Catch] As Object

        [Catch] = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        ' Without a Document parent, the filter keeps whatever DocumentID it already had.
        If TypeOf [Catch] Is Document Then
            Doc = DirectCast([Catch], Document)
            m_Filter.DocumentID = Doc.OriginID
        End If

        Fill = MyBase.Fill()

        ' With ClearOnFill set, the filter is replaced after the fetch, so the next Fill starts
        ' from a new filter. The return value is whatever the base Fill gave.
        If Me.Filter.ClearOnFill Then Me.Filter = New Filter.DocumentSecFilter

    End Function
#End Region

End Class
