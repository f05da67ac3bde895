' Holds scheduled job criteria in a serializable BaseFilter subclass: job, process and routed item
' IDs, a recurrence count, a job name, a machine name, a service name, and a job status. The
' constructor seeds seven of the eight fields, and each property reads or writes one field with no
' checks, so values can be set in any order after construction.
Imports JalneVan.FBEnumerations
Imports System

Namespace Filter
    <Serializable()>
    Public Class ScheduledJobFilter
        Inherits BaseFilter
        Private m_ScheduledJobID As Int64
        ''' <summary>
        ''' The three string fields start as String.Empty, but their setters accept Nothing, so
        ''' readers cannot assume a non-null value once a caller has set them.
        ''' </summary>
        Private m_ScheduledJobName As String
        Private m_MachineName As String
        Private m_EnterpriseService As String
        Private m_ProcessID As Int64
        Private m_RoutedItemID As Int64
        ''' <summary>
        ''' The constructor does not assign m_RecurrenceCount, so RecurrenceCount reads as 0, the
        ''' Int64 default, until it is set.
        ''' </summary>
        Private m_RecurrenceCount As Int64
        Private m_Status As FBEnumerations.ScheduledJobStatus

#Region "Constructors"

        Public Sub New()
            m_ScheduledJobID = 0
            m_ScheduledJobName = String.Empty
            m_MachineName = String.Empty
            m_EnterpriseService = String.Empty
            m_ProcessID = 0
            m_RoutedItemID = 0
            ' Status starts at ScheduledJobStatus.Active, so a filter whose Status is never set
            ' still carries Active.
            m_Status = FBEnumerations.ScheduledJobStatus.Active

        End Sub

#End Region

#Region "Public Properties"

        Public Property ScheduledJobID() As Int64
            Get
                Return m_ScheduledJobID
            End Get
            Set(ByVal Value As Int64)
                m_ScheduledJobID = Value
            End Set
        End Property

        Public Property ScheduledJobName() As String
            Get
                Return m_ScheduledJobName
            End Get
            Set(ByVal Value As String)
                m_ScheduledJobName = Value
            End Set
        End Property

        Public Property MachineName() As String
            Get
                Return m_MachineName
            End Get
            Set(ByVal Value As String)
                m_MachineName = Value
            End Set
        End Property

        Public Property EnterpriseService() As String
            Get
                Return m_EnterpriseService
            End Get
            Set(ByVal Value As String)
                m_EnterpriseService = Value
            End Set
        End Property

        Public Property ProcessID() As Int64
            Get
                Return m_ProcessID
            End Get
            Set(ByVal Value As Int64)
                m_ProcessID = Value
            End Set
        End Property

        Public Property RoutedItemID() As Int64
            Get
                Return m_RoutedItemID
            End Get
            Set(ByVal Value As Int64)
                m_RoutedItemID = Value
            End Set
        End Property

        Public Property RecurrenceCount() As Int64
            Get
                Return m_RecurrenceCount
            End Get
            Set(ByVal Value As Int64)
                m_RecurrenceCount = Value
            End Set
        End Property
        Public Property Status() As FBEnumerations.ScheduledJobStatus
            Get
                Return m_Status
            End Get
            Set(ByVal Value As FBEnumerations.ScheduledJobStatus)
                m_Status = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
