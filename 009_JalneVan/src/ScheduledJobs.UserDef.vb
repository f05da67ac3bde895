' Holds scheduled jobs and, under each job, its executions, as two collection and item pairs built
' on the same base classes. Rows come in through Populate. Each row becomes a new item, goes
' through Add and the cancellable ItemAdded event, gets its columns copied in, and has its sync
' flag reset to NoChange. Every job owns a ScheduledJobExecCollection that is created and wired in
' its constructor. When that collection fills, it takes its ScheduledJobID filter from the owning
' job. Both collections mark m_DataSetDirty whenever an item is accepted.
Imports System.Reflection
Imports System.Xml.Serialization

<Serializable()>
Public Class ScheduledJobCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Fill can replace this instance with a new filter, so callers should read it through Filter
    ''' after a Fill.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.ScheduledJobFilter

    Public Shadows Property Filter() As JalneVan.Filter.ScheduledJobFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.ScheduledJobFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        ' The single-argument form always rewires the item, so WireChild sets the job's parent.
        Me.Add(NewItem, True)
    End Sub

    ''' <summary>
    ''' Only ScheduledJob objects are accepted; anything else raises an FBException before any
    ''' handler sees it. Rewire False skips WireChild but still lists the item and sets
    ''' m_DataSetDirty.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is ScheduledJob Then
            RaiseEvent ItemAdded(CType(NewItem, ScheduledJob), Cancel)
            If Not Cancel Then
                ' set the Parent object
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add new item to list
    Public Function AddNew() As ScheduledJob
        ' A new job already holds its own empty exec collection, created in the ScheduledJob
        ' constructor.
        Dim NewItem As New ScheduledJob
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not Cancel Then
            ' set the Parent object
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            ' A vetoed job is neither wired nor listed, and m_DataSetDirty stays as it was.
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ScheduledJob
        Get
            ' An index past the end gives Nothing; with 2 jobs, Item(1) is the second and Item(2)
            ' is Nothing.
            If index <= List.Count - 1 Then
                Return CType(List(index), ScheduledJob)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' Returns -1 for a null DataSet; otherwise it returns the number of rows in the first
        ' table, counting rows whose job a handler rejected.
        If ds Is Nothing Then Return -1

        Dim pInfos() As PropertyInfo = GetType(ScheduledJob).GetProperties()

        Dim nCt As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            nCt += 1

            ' Add goes through ItemAdded. If a handler cancels, this row's values go only to the
            ' rejected job, which is not in the list.
            Dim oScheduledJob As New ScheduledJob
            Me.Add(oScheduledJob)

            With oScheduledJob
                If FBFunctions.IsValidColumn(dr, "ScheduledJobID") Then .ScheduledJobID = CType(dr.Item("ScheduledJobID"), Long)
                If FBFunctions.IsValidColumn(dr, "Name") Then .Name = CType(dr.Item("Name"), String)
                ' The data column is named Host but fills HostName.
                If FBFunctions.IsValidColumn(dr, "Host") Then .HostName = CType(dr.Item("Host"), String)
                If FBFunctions.IsValidColumn(dr, "EnterpriseService") Then .EnterpriseService = CType(dr.Item("EnterpriseService"), String)
                If FBFunctions.IsValidColumn(dr, "JobInformation") Then .JobInformation = CType(dr.Item("JobInformation"), String)
                If FBFunctions.IsValidColumn(dr, "ProcessID") Then .ProcessID = CType(dr.Item("ProcessID"), Long)
                If FBFunctions.IsValidColumn(dr, "RoutedItemID") Then .RoutedItemID = CType(dr.Item("RoutedItemID"), Long)
                If FBFunctions.IsValidColumn(dr, "RecurrenceCount") Then .RecurrenceCount = CType(dr.Item("RecurrenceCount"), Long)
                ' The stored value is cast straight to the enum, so a number with no named member
                ' is kept as it is.
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(dr.Item("Status"), FBEnumerations.ScheduledJobStatus)
                ' Each setter above turns NoChange into Edit, so the flag is reset last and a
                ' freshly loaded job counts as unchanged.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base Populate runs only after every row has been turned into a job.
        MyBase.Populate(ds)
        Return nCt
    End Function

    ''' <summary>
    ''' Linear scan that returns the first job whose ID matches, or Nothing.
    ''' </summary>
    Public Function FindScheduledJob(ByVal ScheduledJobID As Long) As ScheduledJob
        For Each ScheduledJob As ScheduledJob In Me
            If ScheduledJob.ScheduledJobID = ScheduledJobID Then Return ScheduledJob
        Next
        Return Nothing
    End Function

    Public Function FindScheduledJob(ByVal Name As String) As ScheduledJob
        For Each ScheduledJob As ScheduledJob In Me
            ' Both sides are upper-cased, so "nightly" matches a job named "Nightly". A job keeps
            ' String.Empty as its name until one is set.
            If ScheduledJob.Name.ToUpper() = Name.ToUpper() Then Return ScheduledJob
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        ' The default order is by job name, passed by property name to the base Sort.
        Sort("Name")
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ScheduledJobCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ScheduledJob
    End Sub

    Public Overrides Function Fill() As Long
        ' This fill sets no parent criterion, unlike the exec collection; the caller's filter is
        ' used as it stands.
        Dim ReturnValue As Long = MyBase.Fill()
        ' ClearOnFill replaces the filter after the fill, so later fills start with default
        ' criteria.
        If Filter.ClearOnFill Then Filter = New JalneVan.Filter.ScheduledJobFilter
        Return ReturnValue
    End Function

End Class

<Serializable()>
Public Class ScheduledJob
    Inherits Base
    Private m_Name As String = String.Empty
    Private m_HostName As String = String.Empty
    Private m_EnterpriseService As String = String.Empty
    Private m_JobInformation As String = String.Empty
    Private m_ProcessID As Long
    Private m_RoutedItemID As Long
    Private m_RecurrenceCount As Long
    ''' <summary>
    ''' A new job starts Active until a Status column or a caller changes it.
    ''' </summary>
    Private m_Status As FBEnumerations.ScheduledJobStatus = FBEnumerations.ScheduledJobStatus.Active
    ''' <summary>
    ''' Neither binary nor XML serialization carries the exec collection; after binary
    ''' deserialization this field holds Nothing, because no constructor runs.
    ''' </summary>
    <NonSerialized()>
    <XmlIgnore()>
    Private m_ScheduledJobExecs As ScheduledJobExecCollection

    <XmlIgnore()>
    Public Property ScheduledJobExecs() As ScheduledJobExecCollection
        Get
            Return m_ScheduledJobExecs
        End Get
        Set(ByVal Value As ScheduledJobExecCollection)
            m_ScheduledJobExecs = Value
        End Set
    End Property

    Public Property ScheduledJobID() As Long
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

    Public Property HostName() As String
        Get
            Return m_HostName
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_HostName = Value
        End Set
    End Property

    Public Property EnterpriseService() As String
        Get
            Return m_EnterpriseService
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_EnterpriseService = Value
        End Set
    End Property

    Public Property JobInformation() As String
        Get
            Return m_JobInformation
        End Get
        Set(ByVal Value As String)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_JobInformation = Value
        End Set
    End Property


    Public Property ProcessID() As Long
        Get
            Return m_ProcessID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ProcessID = Value
        End Set
    End Property

    Public Property RoutedItemID() As Long
        Get
            Return m_RoutedItemID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RoutedItemID = Value
        End Set
    End Property


    Public Property RecurrenceCount() As Long
        Get
            Return m_RecurrenceCount
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_RecurrenceCount = Value
        End Set
    End Property


    Public Property Status() As FBEnumerations.ScheduledJobStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.ScheduledJobStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = Value
        End Set
    End Property


    Friend Overrides Sub WireCollections()
        ' Runs from the constructor after m_ScheduledJobExecs is created; calling it before that
        ' would hand Nothing to WireCollection.
        WireCollection(ScheduledJobExecs)
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        ' Must come before WireCollections so that a live collection is wired to this job.
        m_ScheduledJobExecs = New ScheduledJobExecCollection
        m_ObjectType = FBEnumerations.ObjectType.ScheduledJob
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' Returns the job name, which is empty for an unnamed job.
        Return m_Name
    End Function

    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class

<Serializable()>
Public Class ScheduledJobExecCollection
    Inherits BaseCollection
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Fill overwrites ScheduledJobID here when the collection belongs to a ScheduledJob.
    ''' </summary>
    Private m_Filter As New JalneVan.Filter.ScheduledJobExecFilter

    Public Shadows Property Filter() As JalneVan.Filter.ScheduledJobExecFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal Value As JalneVan.Filter.ScheduledJobExecFilter)
            m_Filter = Value
        End Set
    End Property

    Public Overrides Sub Add(ByVal NewItem As Object)
        Me.Add(NewItem, True)
    End Sub

    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        ' Only ScheduledJobExec objects are accepted; anything else raises an FBException before
        ' any handler is called.
        If TypeOf NewItem Is ScheduledJobExec Then
            RaiseEvent ItemAdded(CType(NewItem, ScheduledJobExec), Cancel)
            If Not Cancel Then
                ' set the Parent object
                If Rewire Then
                    WireChild(NewItem)
                End If
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub

    ' Add new item to list
    Public Function AddNew() As ScheduledJobExec
        Dim NewItem As New ScheduledJobExec
        Dim Cancel As Boolean = False

        RaiseEvent ItemAdded(NewItem, Cancel)
        If Not Cancel Then
            ' set the Parent object
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            Return Nothing
        End If
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As ScheduledJobExec
        Get
            ' An index past the end gives Nothing rather than raising.
            If index <= List.Count - 1 Then
                Return CType(List(index), ScheduledJobExec)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 for a null DataSet; otherwise it returns the row count of the first table.
    ''' Columns that fail IsValidColumn leave their defaults, such as Status Created.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        If ds Is Nothing Then Return -1

        Dim pInfos() As PropertyInfo = GetType(ScheduledJobExec).GetProperties()

        Dim nCt As Long = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            nCt += 1

            Dim oScheduledJobExec As New ScheduledJobExec
            Me.Add(oScheduledJobExec)

            With oScheduledJobExec
                If FBFunctions.IsValidColumn(dr, "ScheduledJobExecID") Then .ScheduledJobExecID = CType(dr.Item("ScheduledJobExecID"), Long)
                ' CDate converts the column value to a Date; a missing column leaves the time at
                ' the Date default.
                If FBFunctions.IsValidColumn(dr, "StartTime") Then .StartTime = CDate(dr.Item("StartTime"))
                If FBFunctions.IsValidColumn(dr, "EndTime") Then .EndTime = CDate(dr.Item("EndTime"))
                If FBFunctions.IsValidColumn(dr, "Status") Then .Status = CType(dr.Item("Status"), FBEnumerations.ScheduledJobExecStatus)
                If FBFunctions.IsValidColumn(dr, "ItemsProcessed") Then .ItemsProcessed = CType(dr.Item("ItemsProcessed"), Long)
                If FBFunctions.IsValidColumn(dr, "ScheduledJobID") Then .ScheduledJobID = CType(dr.Item("ScheduledJobID"), Long)
                ' Reset after the setters so that loaded executions do not count as edits.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        MyBase.Populate(ds)
        Return nCt
    End Function

    ''' <summary>
    ''' Returns the first execution whose ID matches, or Nothing.
    ''' </summary>
    Public Function Find(ScheduledJobExecsID As Long) As ScheduledJobExec
        For Each oScheduledJobExec As ScheduledJobExec In Me
            If oScheduledJobExec.ScheduledJobExecID = ScheduledJobExecsID Then Return oScheduledJobExec
        Next
        Return Nothing
    End Function

    Public Overloads Sub Sort()
        ' Executions sort by StartTime by default.
        Sort("StartTime")
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ScheduledJobExecCollection
        m_ChildObjectType = FBEnumerations.ObjectType.ScheduledJobExec
    End Sub


    Public Overrides Function Fill() As Long
        ' When the collection belongs to a job, that job's ID becomes the filter criterion, so the
        ' fill is scoped to its executions; with any other owner the filter is used as the caller
        ' left it.
        Dim oParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        If TypeOf oParent Is ScheduledJob Then
            Dim oScheduledJob As ScheduledJob = CType(oParent, ScheduledJob)
            m_Filter.ScheduledJobID = oScheduledJob.ScheduledJobID
        End If
        Dim ReturnValue As Long = MyBase.Fill()
        If Filter.ClearOnFill Then Filter = New JalneVan.Filter.ScheduledJobExecFilter
        Return ReturnValue
    End Function

End Class

<Serializable()>
Public Class ScheduledJobExec
    Inherits Base
    Private m_StartTime As Date
    Private m_EndTime As Date
    ''' <summary>
    ''' Executions start as Created until a Status column or a caller changes them.
    ''' </summary>
    Private m_Status As FBEnumerations.ScheduledJobExecStatus = FBEnumerations.ScheduledJobExecStatus.Created
    Private m_ItemsProcessed As Long
    ''' <summary>
    ''' Kept in its own field, apart from the base m_ObjectID, which holds ScheduledJobExecID; this
    ''' links the execution to its job.
    ''' </summary>
    Private m_ScheduledJobID As Long

    Public Property ScheduledJobExecID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property

    Public Property StartTime() As Date
        Get
            Return m_StartTime
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_StartTime = Value
        End Set
    End Property

    Public Property EndTime() As Date
        Get
            Return m_EndTime
        End Get
        Set(ByVal Value As Date)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_EndTime = Value
        End Set
    End Property

    Public Property Status() As FBEnumerations.ScheduledJobExecStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.ScheduledJobExecStatus)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_Status = Value
        End Set
    End Property

    Public Property ItemsProcessed() As Long
        Get
            Return m_ItemsProcessed
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ItemsProcessed = Value
        End Set
    End Property

    Public Property ScheduledJobID() As Long
        Get
            Return m_ScheduledJobID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ScheduledJobID = Value
        End Set
    End Property

    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub

    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.ScheduledJobExec
        WireCollections()
    End Sub

    Public Overrides Function ToString() As String
        ' Turns the start time into text with the current culture's format, so an unset start time
        ' shows the default Date value.
        Return CType(m_StartTime, String)
    End Function

    Public Overrides Sub UpdateChildIDs()

    End Sub

End Class
