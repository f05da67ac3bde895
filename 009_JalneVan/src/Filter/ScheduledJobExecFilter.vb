' Holds criteria for scheduled job executions in a serializable BaseFilter subclass: an execution
' ID, a job ID, a status number, and upper and lower bounds for both start and end times. The
' constructor seeds all seven fields, and each property is a direct get/set pair over one of them.
Imports JalneVan.FBEnumerations
Imports System

Namespace Filter
    <Serializable()>
    Public Class ScheduledJobExecFilter
        Inherits BaseFilter

        Private m_ScheduledJobExecsID As Int64
        Private m_StartTime_UpperBound As DateTime
        ''' <summary>
        ''' Start and end times each have their own upper and lower bound fields; since all four
        ''' start at 1 January 1990 and nothing compares them, a lower bound later than its upper
        ''' bound is stored without complaint.
        ''' </summary>
        Private m_StartTime_LowerBound As DateTime
        Private m_EndTime_UpperBound As DateTime
        Private m_EndTime_LowerBound As DateTime
        Private m_Status As Int64
        Private m_ScheduledJobID As Int64

#Region "Constructors"

        Public Sub New()
            m_ScheduledJobExecsID = 0
            ' Visual Basic's implicit string conversion turns the literal into a DateTime; day and
            ' month are both 1, so the value is the same under month-first and day-first cultures.
            m_StartTime_UpperBound = "1/1/1990"
            m_StartTime_LowerBound = "1/1/1990"
            m_EndTime_UpperBound = "1/1/1990"
            m_EndTime_LowerBound = "1/1/1990"
            ' Status is a raw Int64 rather than an enum and starts at -1, while both IDs start at
            ' 0; the setter accepts any Int64.
            m_Status = -1
            m_ScheduledJobID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property ScheduledJobExecsID() As Int64
            Get
                Return m_ScheduledJobExecsID
            End Get
            Set(ByVal Value As Int64)
                m_ScheduledJobExecsID = Value
            End Set
        End Property

        Public Property StartTime_UpperBound() As DateTime
            Get
                Return m_StartTime_UpperBound
            End Get
            Set(ByVal Value As DateTime)
                m_StartTime_UpperBound = Value
            End Set
        End Property

        Public Property StartTime_LowerBound() As DateTime
            Get
                Return m_StartTime_LowerBound
            End Get
            Set(ByVal Value As DateTime)
                m_StartTime_LowerBound = Value
            End Set
        End Property

        Public Property EndTime_UpperBound() As DateTime
            Get
                Return m_EndTime_UpperBound
            End Get
            Set(ByVal Value As DateTime)
                m_EndTime_UpperBound = Value
            End Set
        End Property

        Public Property EndTime_LowerBound() As DateTime
            Get
                Return m_EndTime_LowerBound
            End Get
            Set(ByVal Value As DateTime)
                m_EndTime_LowerBound = Value
            End Set
        End Property

        Public Property Status() As Int64
            Get
                Return m_Status
            End Get
            Set(ByVal Value As Int64)
                m_Status = Value
            End Set
        End Property
        Public Property ScheduledJobID() As Int64
            Get
                Return m_ScheduledJobID
            End Get
            Set(ByVal Value As Int64)
                m_ScheduledJobID = Value
            End Set
        End Property
#End Region


    End Class
End Namespace
