''' <summary>
''' A range of client IP addresses, from StartIP to EndIP.
''' </summary>
<Serializable()>
Public Class IPAddressRange
    Inherits Base

    ''' <summary>
    ''' The text fields start as empty strings, not Nothing, so a new range returns "" from every
    ''' text getter.
    ''' </summary>
    Private m_StartIP As String = String.Empty
    Private m_EndIP As String = String.Empty
    Private m_Description As String = String.Empty

    Public Property IPAddressRangeID() As Long
        Get
            ' The id is stored in m_ObjectID, inherited from Base; IPAddressRangeID is this type's
            ' name for it.
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Each setter moves the flag from NoChange to Edit, which marks the object as changed;
            ' any other flag is left as it is, so an object already marked otherwise keeps that
            ' mark.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property StartIP() As String
        Get
            Return m_StartIP
        End Get
        Set(ByVal Value As String)
            m_StartIP = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property EndIP() As String
        Get
            Return m_EndIP
        End Get
        Set(ByVal Value As String)
            m_EndIP = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property


    ''' <summary>
    ''' Left empty: the fields shown hold no child objects whose ids would follow this one.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    Public Sub New()
        ' Tells base-class code which kind of object this is.
        m_ObjectType = FBEnumerations.ObjectType.IPAddressRange
    End Sub

End Class

''' <summary>
''' Holds IPAddressRange objects. Loading and lookup follow DividerCollection.
''' </summary>
<Serializable()> Public Class IPAddressRangeCollection
    Inherits BaseCollection
    ''' <summary>
    ''' ItemAdded passes Cancel ByRef, so a handler that sets it to True keeps the item out of the
    ''' list.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Shadows hides the base Filter with this typed one; code that holds the collection as a
    ''' BaseCollection sees the base member, not this one.
    ''' </summary>
    Private m_Filter As New Filter.IPAddressRangeFilter
    Public Shadows Property Filter() As Filter.IPAddressRangeFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.IPAddressRangeFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False
        ' Only IPAddressRange items are accepted; anything else raises FBException, and the list
        ' is left unchanged.
        If TypeOf (NewItem) Is IPAddressRange Then
            RaiseEvent ItemAdded(CType(NewItem, IPAddressRange), Cancel)
            If Not Cancel Then
                ' With Rewire False, the item is added without WireChild.
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    Public Function AddNew() As IPAddressRange
        Dim Cancel As Boolean = False
        Dim NewInstance As IPAddressRange = New IPAddressRange()
        ' The instance is created before the event, so handlers see it; if a handler cancels, it
        ' is dropped and Nothing is returned.
        RaiseEvent ItemAdded(NewInstance, Cancel)
        If Not Cancel Then
            WireChild(NewInstance)
            List.Add(NewInstance)
            Return NewInstance
        End If
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As IPAddressRange
        Get
            ' An index past the end gives Nothing instead of an exception; for example, with 3
            ' items, index 3 returns Nothing.
            If index <= List.Count - 1 Then
                Return CType(List(index), IPAddressRange)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing dataset returns -1, while an empty first table returns 0; only Tables(0) is
        ' read.
        If ds Is Nothing Then Return -1
        Dim Count As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            Count += 1
            Add(New IPAddressRange)
            ' The new range is the last list entry, so Item(Me.Count - 1) reaches it for filling.
            With Item(Me.Count - 1)

                ' Each column is copied only when FBFunctions.IsValidColumn accepts it; otherwise
                ' the property keeps its default.
                If FBFunctions.IsValidColumn(dr, "IPAddressRangeID") Then .IPAddressRangeID = CLng(dr("IPAddressRangeID"))
                If FBFunctions.IsValidColumn(dr, "StartIP") Then .StartIP = CStr(dr("StartIP"))
                If FBFunctions.IsValidColumn(dr, "EndIP") Then .EndIP = CStr(dr("EndIP"))
                If FBFunctions.IsValidColumn(dr, "Description") Then .Description = CStr(dr("Description"))
                ' The setters above turned the flag to Edit; setting NoChange afterwards makes
                ' loaded rows count as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        ' Count is the number of rows read from the table.
        Return Count
    End Function

    Public Function FindIPAddressRange(ByVal IPAddressRangeID As Long) As IPAddressRange
        ' Linear search that returns the first match, so a later range with the same id is never
        ' found.
        For Each o As IPAddressRange In Me
            If o.IPAddressRangeID = IPAddressRangeID Then Return o
        Next
        Return Nothing
    End Function


    Public Sub New()
        ' Records both the collection's type and the type of its items.
        m_ObjectType = FBEnumerations.ObjectType.IPAddressRangeCollection
        m_ChildObjectType = FBEnumerations.ObjectType.IPAddressRange
    End Sub

End Class
