' Holds record notification criteria in a serializable BaseFilter subclass: notification, policy,
' project and document IDs, plus a single destruction date. The constructor seeds every field, and
' each property is a direct get/set pair with no checks.
Imports System
Namespace Filter
    <Serializable()> Public Class RecordNotificationFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_RecordNotificationID As Int64
        Private m_PolicyID As Int64
        Private m_ProjectID As Int64
        Private m_DestructionDate As DateTime
        Private m_DocumentID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_RecordNotificationID = 0
            m_PolicyID = 0
            m_ProjectID = 0
            ' Visual Basic's implicit conversion turns the year-first literal into a DateTime of 1
            ' January 1990 at run time; it is a single date rather than a range, so callers set
            ' one exact value.
            m_DestructionDate = "1990/01/01"
            m_DocumentID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property RecordNotificationID() As Int64
            Get
                Return m_RecordNotificationID
            End Get

            Set(ByVal Value As Int64)
                m_RecordNotificationID = Value
            End Set
        End Property

        Public Property PolicyID() As Int64
            Get
                Return m_PolicyID
            End Get

            Set(ByVal Value As Int64)
                m_PolicyID = Value
            End Set
        End Property

        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get

            Set(ByVal Value As Int64)
                m_ProjectID = Value
            End Set
        End Property

        ''' <summary>
        ''' DestructionDate keeps the full DateTime the caller passes, including the time of day.
        ''' </summary>
        Public Property DestructionDate() As DateTime
            Get
                Return m_DestructionDate
            End Get

            Set(ByVal Value As DateTime)
                m_DestructionDate = Value
            End Set
        End Property

        Public Property DocumentID() As Int64
            Get
                Return m_DocumentID
            End Get

            Set(ByVal Value As Int64)
                m_DocumentID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
