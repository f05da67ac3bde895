' Holds server records loaded from a DataSet or a filtered search, with change tracking for later
' saving. ServerCollection only accepts Server items. Each add raises a cancellable ItemAdded
' event, wires the child and marks the data set dirty. Populate maps the rows of the first table
' onto new Servers and then clears their sync flags. Fill limits the filter to the parent server
' group when there is one. Server setters move the sync flag from NoChange to Edit, so only edits
' made after loading mark a record as changed.
Imports JalneVan.Business
Imports JalneVan.SQL
Imports JalneVan.Filter
Imports System.ServiceModel
Imports JalneVan.FBEnumerations
Imports Newtonsoft.Json
Imports Core.Models.Enums
Imports System.Xml.Serialization

<Serializable()> _
Public Class ServerCollection
    Inherits BaseCollection

#Region "Events"
    ''' <summary>
    ''' Raised by both Add and AddNew before the item is wired or stored; a handler that sets Cancel
    ''' stops the add.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region

#Region "Accessor Methods"
    ''' <summary>
    ''' Read by Search during Fill. Fill also writes ServerGroupID here and may replace the whole
    ''' filter.
    ''' </summary>
    Private m_Filter As Filter.ServerFilter = New Filter.ServerFilter
    Public Shadows Property Filter() As Filter.ServerFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As Filter.ServerFilter)
            m_Filter = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Adds with rewiring enabled.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Passing False for Rewire skips WireChild, for items whose wiring is already in place. Any
    ''' object that is not a Server raises an FBException.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)

        Dim Cancel As Boolean = False
        If TypeOf NewItem Is Server Then
            'Raise an event to enable event handlers when an item is added. If the event handler 
            'sets the Cancel argument to True, then adding is canceled.
            RaiseEvent ItemAdded(CType(NewItem, Server), Cancel)

            If Not Cancel Then
                'Take care of all the event wiring between parent/child
                If Rewire Then WireChild(CType(NewItem, Base))

                'Add the item to the collection
                List.Add(NewItem)

                'Set the DataSetDirty flag to True
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when a handler cancels, so callers must check the result before using it.
    ''' </summary>
    Public Function AddNew() As Server

        'Raise the ItemAdded event.
        Dim Cancel As Boolean = False
        Dim m_Item As New Server
        RaiseEvent ItemAdded(m_Item, Cancel)
        If Not Cancel Then
            'Take care of all the event wiring between parent/child
            WireChild(m_Item)

            'Add the new item to the collection.
            List.Add(m_Item)

            'Set the DataSetDirty flag to True
            m_DataSetDirty = True

            'Return the newly added item to the calling procedure
            Return m_Item
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Indexes past the end return Nothing instead of throwing; for example, index 3 on a
    ''' three-item collection gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Server
        Get
            If index <= (List.Count - 1) Then
                Return CType(List.Item(index), Server)
            End If

            'The index requested was outside the range of the collection.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a missing DataSet, otherwise the number of rows read from the first table.
    ''' Two rows produce two new Servers and a result of 2.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long

        If ds Is Nothing Then Return -1

        Dim RecordCount As Long = 0
        For Each drRow As DataRow In ds.Tables(0).Rows
            RecordCount += 1
            ' Add appends at the end, so Item(Count - 1) is the Server just added.
            Add(New Server)
            With Item(Count - 1)
                ' Columns that fail IsValidColumn leave the field defaults in place.
                If IsValidColumn(drRow, "ServerID") Then .ServerID = CLng(drRow("ServerID"))
                If IsValidColumn(drRow, "ServerName") Then .Name = CStr(drRow("ServerName"))
                If IsValidColumn(drRow, "MachineName") Then .MachineName = CStr(drRow("MachineName"))
                If IsValidColumn(drRow, "AffinitySGID") Then .AffinitySGID = CInt(drRow("AffinitySGID"))
                If IsValidColumn(drRow, "OtherInformation") Then .OtherInformation = CStr(drRow("OtherInformation"))
                If IsValidColumn(drRow, "Status") Then .Status = CType(drRow("Status"), FBEnumerations.ServerStatus)
                If IsValidColumn(drRow, "CreatedDate") Then .CreatedDate = CDate(drRow("CreatedDate"))
                If IsValidColumn(drRow, "LastRunDate") Then .LastRunDate = CDate(drRow("LastRunDate"))
                If IsValidColumn(drRow, "ServerGUID") Then .ServerGUID = CStr(drRow("ServerGUID"))
                ' The setters above may have moved the flag to Edit, so it is reset here and
                ' freshly loaded rows do not count as changes.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next

        MyBase.Populate(ds)
        Return RecordCount

    End Function

    ''' <summary>
    ''' Compares IDs as trimmed, uppercased strings; for Long values this is the same as numeric
    ''' equality, for example 42 becomes "42". Returns the first match, or Nothing if there is none.
    ''' </summary>
    Public Function FindServer(ByVal ServerID As Long) As Server
        'returns the server with the given ID.
        Dim m_Server As Server = Nothing
        For Each m_Item As Server In Me
            If UCase(Trim(CType(m_Item.ServerID, String))) = UCase(Trim(CType(ServerID, String))) Then
                Return m_Item
            End If
        Next
        Return m_Server
    End Function

    ''' <summary>
    ''' Sorts by ServerID through the base Sort.
    ''' </summary>
    Public Overloads Sub Sort()
        Sort("ServerID")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ServerCollection
        m_ChildObjectType = FBEnumerations.ObjectType.Server
    End Sub
#End Region

    'Fill based on filter.
    Public Overrides Function Fill() As Long

        ' When the collection belongs to a ServerGroup, the search is limited to that group's ID.
        ' With ClearOnFill set, the filter is replaced afterwards, so the next Fill starts without
        ' conditions.
        Dim m_ParentGroup = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf m_ParentGroup Is ServerGroup Then
            Dim SG As ServerGroup = m_ParentGroup
            Me.m_Filter.ServerGroupID = SG.m_ObjectID
        End If
        Search(Me)
        If Me.Filter.ClearOnFill = True Then
            Me.Filter = New ServerFilter()
        End If
        Return Count
    End Function


End Class

<Serializable()> _
Public Class Server
    Inherits Base

#Region "Static members"
    ' ********************************************************************
    ' ServerID				int				Primary Key
    ' Name					nvarchar(100)	
    ' MachineName			nvarchar(100)	
    ' AffinitySGID			Int
    ' ServerStatus			tinyint
    ' OtherInformation		nvarchar(max)	
    ' CreatedDate			datetime	
    ' LastRunDate			datetime	
    ' ServerGUID			nvarchar(100)	
    ' ********************************************************************
    Private m_Name As String = String.Empty
    ''' <summary>
    ''' Defaults apply when a DataSet column is missing or invalid during Populate.
    ''' </summary>
    Private m_MachineName As String = String.Empty
    Private m_AffinitySGID As Integer = 0
    Private m_ServerStatus As FBEnumerations.ServerStatus = FBEnumerations.ServerStatus.Available
    Private m_OtherInformation As String = String.Empty
    ''' <summary>
    ''' The string literal is converted to a Date when the field is initialized.
    ''' </summary>
    Private m_CreatedDate As Date = "1990/01/01"
    Private m_LastRunDate As Date = "1990/01/01"
    Private m_ServerGUID As String = String.Empty
    ''' <summary>
    ''' Excluded from both binary and XML serialization, so group links are not carried in
    ''' serialized copies.
    ''' </summary>
    <NonSerialized()> <XmlIgnore()> _
    Private m_ServerGroups As SyncServerGroupCollection = New SyncServerGroupCollection

#End Region

#Region "Accessor Methods"
    ''' <summary>
    ''' Stored in the base object ID. Like the other tracked setters, it changes only a NoChange
    ''' flag to Edit, so a new item flagged Add stays Add.
    ''' </summary>
    Public Property ServerID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Name = Value
        End Set
    End Property

    Public Property MachineName() As String
        Get
            Return m_MachineName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_MachineName = Value
        End Set
    End Property

    Public Property AffinitySGID() As Integer
        Get
            Return m_AffinitySGID
        End Get
        Set(ByVal Value As Integer)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_AffinitySGID = Value
        End Set
    End Property

    Public Property OtherInformation() As String
        Get
            Return m_OtherInformation
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_OtherInformation = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.ServerStatus
        Get
            Return m_ServerStatus
        End Get
        Set(ByVal Value As FBEnumerations.ServerStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ServerStatus = Value
        End Set
    End Property

    <XmlIgnore()>
    Public Property ServerGroups() As SyncServerGroupCollection
        Get
            Return m_ServerGroups
        End Get
        Set(ByVal Value As SyncServerGroupCollection)
            ' Replacing the collection does not change the sync flag and does not call
            ' WireCollection.
            m_ServerGroups = Value
        End Set
    End Property

    Public Property CreatedDate() As Date
        Get
            Return m_CreatedDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_CreatedDate = Value
        End Set
    End Property

    Public Property LastRunDate() As Date
        Get
            Return m_LastRunDate
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_LastRunDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one does not mark the server as edited.
    ''' </summary>
    Public Property ServerGUID() As String
        Get
            Return m_ServerGUID
        End Get
        Set(ByVal Value As String)
            m_ServerGUID = Value
        End Set
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Wires ServerGroups before the base wiring runs; the constructor calls this.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(ServerGroups)
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.Server
        WireCollections()
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Lets lists and combo boxes show the server name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.m_Name
    End Function

    Public Overrides Sub UpdateChildIDs()
        'No child IDs to update
    End Sub

    ''' <summary>
    ''' The group is flagged Add after it is added, so it is saved as a new link.
    ''' </summary>
    Public Sub AddServerGroup(ByVal ServerGroup As ServerGroup)
        ServerGroups.Add(ServerGroup)
        ServerGroup.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Add
    End Sub

#End Region

End Class
