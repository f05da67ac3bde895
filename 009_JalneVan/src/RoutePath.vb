''' <summary>
''' Holds route paths loaded from data rows and lets callers add them, look them up and reload them
''' for a parent document. Each add raises ItemAdded first, and a handler can veto it. Populate
''' builds one RoutePath per row of the first table and then resets each one's sync flag, so loaded
''' data does not count as edited. Fill takes the DocumentID from an owning Document, lets the base
''' class fill, and can then swap in a fresh filter.
''' </summary>
<Serializable()>
Public Class RoutePathCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Fill writes DocumentID into this filter and may replace the whole instance afterwards, so a
    ''' reference held across a Fill can go stale.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.RoutePathFilter

    Public Shadows Property Filter() As JalneVan.Filter.RoutePathFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.RoutePathFilter)
            m_Filter = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RoutePathCollection
        m_ChildObjectType = FBEnumerations.ObjectType.RoutePath
        m_IsData = True
        m_IsTransactional = False
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' With Rewire False the item is listed but WireChild is skipped. Any object that is not a
    ''' RoutePath raises an FBException before the event fires.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is RoutePath Then
            RaiseEvent ItemAdded(CType(NewItem, RoutePath), Cancel)
            If Not Cancel Then
                ' set the Parent object
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add new item to list
    Public Function AddNew() As RoutePath
        Dim NewItem As New RoutePath
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not Cancel Then
            ' set the Parent object
            WireChild(NewItem)
            List.Add(NewItem)
            Return NewItem
        Else
            ' A handler set Cancel, so nothing was wired or listed.
            Return Nothing
        End If
    End Function


    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As RoutePath
        Get
            ' Indexes past the end give Nothing instead of raising; with 3 items, Item(2) is the
            ' last and Item(3) is Nothing.
            If index <= List.Count - 1 Then
                Return CType(List(index), RoutePath)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' Returns -1 for a null DataSet; otherwise it returns the number of rows read from the
        ' first table, and a column that fails IsValidColumn leaves that property at its default.
        If ds Is Nothing Then Return -1

        Dim nCt As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            nCt += 1
            Me.Add(New RoutePath)
            Dim RoutePath As RoutePath = Me.Item(Me.Count - 1)

            With RoutePath
                ' Populate instance of RoutePath
                If FBFunctions.IsValidColumn(dr, "RoutePathID") Then .RoutePathID = CType(dr.Item("RoutePathID"), Long)
                If FBFunctions.IsValidColumn(dr, "DocumentID") Then .DocumentID = CType(dr.Item("DocumentID"), Long)
                If FBFunctions.IsValidColumn(dr, "CreatedDate") Then .CreatedDate = CType(dr.Item("CreatedDate"), Date)
                ' Each setter used above turns NoChange into Edit, so the flag is reset last to
                ' mark loaded rows as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return nCt
    End Function

    Public Function FindRoutePath(ByVal RoutePathID As Long) As RoutePath
        For Each RoutePath As RoutePath In Me
            If RoutePath.RoutePathID = RoutePathID Then Return RoutePath
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        Sort("CreatedDate")
    End Sub

    Public Overrides Function Fill() As Long
        ' When the owner is a Document, its DocumentID becomes the filter criterion before the
        ' base fill; any other owner leaves the filter as the caller set it.
        Dim oParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf oParent Is Document Then
            Dim oDocument As Document = CType(oParent, Document)
            m_Filter.DocumentID = oDocument.DocumentID
        End If
        Dim ReturnValue As Long = MyBase.Fill()
        ' A fresh filter drops every criterion, DocumentID included.
        If Filter.ClearOnFill Then Filter = New JalneVan.Filter.RoutePathFilter
        Return ReturnValue
    End Function

End Class

<Serializable()>
Public Class RoutePath
    Inherits Base
    ' Declare instance variables
    Private m_DocumentID As Long = 0
    Private m_CreatedDate As Date = CDate("1990/01/01")


    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_DocumentID = Value
        End Set
    End Property

    Public Property RoutePathID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(Value As Date)
            ' This setter leaves SyncFlag alone, so changing only the date does not mark the path
            ' as edited.
            m_CreatedDate = Value
        End Set
    End Property

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RoutePath
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("Route Path {0}", ID)
    End Function

    Public Overrides Sub UpdateChildIDs()

    End Sub

    Public Overrides Function Save() As Long
        Return ID
    End Function
End Class
