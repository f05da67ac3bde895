''' <summary>
''' One entry of the error log that BaseBusiness.LogExceptionAsync writes through the data object.
''' </summary>
<Serializable()>
Public Class ErrorLogEntry
    Inherits Base

    ''' <summary>
    ''' Each string field starts as String.Empty and each number as 0, so a new entry reads back
    ''' empty values rather than Nothing until a setter runs.
    ''' </summary>
    Private m_Thread As String = String.Empty
    Private m_LogLevel As String = String.Empty
    Private m_Logger As String = String.Empty
    Private m_ErrorNumber As Integer = 0
    Private m_Message As String = String.Empty
    Private m_Exception As String = String.Empty
    Private m_StackTrace As String = String.Empty
    Private m_UserID As Long = 0
    Private m_UserName As String = String.Empty
    Private m_ErrorID As String = String.Empty
    Private m_MachineName As String = String.Empty
    Private m_SessionGuid As String = String.Empty

    ''' <summary>
    ''' The ID is not a field of this class but m_ObjectID inherited from Base, so this property and
    ''' that field always hold the same value.
    ''' </summary>
    Public Property ErrorLogEntryID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' The flag moves to Edit only from NoChange, and any other flag already set is left as
            ' it is. The new value is not compared with the old one, so assigning an unchanged
            ' value still marks the entry as edited.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Thread() As String
        Get
            Return m_Thread
        End Get
        Set(ByVal Value As String)
            m_Thread = Value
            ' Every setter below repeats the same flag rule, so a change to how edits are tracked
            ' has to be made in each of them.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property LogLevel() As String
        Get
            Return m_LogLevel
        End Get
        Set(ByVal Value As String)
            m_LogLevel = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Logger() As String
        Get
            Return m_Logger
        End Get
        Set(ByVal Value As String)
            m_Logger = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    ''' <summary>
    ''' An ErrorNumber of 0 is also what an entry holds when no number was ever set, so the two
    ''' cases read back the same.
    ''' </summary>
    Public Property ErrorNumber() As Integer
        Get
            Return m_ErrorNumber
        End Get
        Set(ByVal Value As Integer)
            m_ErrorNumber = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal Value As String)
            m_Message = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Exception() As String
        Get
            Return m_Exception
        End Get
        Set(ByVal Value As String)
            m_Exception = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property StackTrace() As String
        Get
            Return m_StackTrace
        End Get
        Set(ByVal Value As String)
            m_StackTrace = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    ''' <summary>
    ''' As with ErrorNumber, a UserID of 0 cannot be told apart from a user ID that was never
    ''' assigned.
    ''' </summary>
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ErrorID() As String
        Get
            Return m_ErrorID
        End Get
        Set(ByVal Value As String)
            m_ErrorID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property MachineName() As String
        Get
            Return m_MachineName
        End Get
        Set(ByVal Value As String)
            m_MachineName = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property SessionGuid() As String
        Get
            Return m_SessionGuid
        End Get
        Set(ByVal Value As String)
            m_SessionGuid = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property


    ''' <summary>
    ''' The override has an empty body, so calling it changes nothing on this entry.
    ''' </summary>
    Public Overrides Sub UpdateChildIDs()
    End Sub

    Public Sub New()
        ' Only the object type is set here. The sync flag keeps the value Base gives it, so the
        ' first setter call moves it to Edit only if that value is NoChange.
        m_ObjectType = FBEnumerations.ObjectType.ErrorLogEntry
    End Sub

End Class
