' Carries checkout search criteria in a serializable BaseFilter subclass: checkout, project, file
' and user IDs, a checkout state and a checked-out date range. The constructor seeds every field,
' and each property is a direct get/set over one of them, so the object is a set of values filled
' in after construction.
Imports System
Namespace Filter
    <Serializable()> Public Class CheckoutFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_CheckoutID As Int64
        Private m_ProjectID As Int64
        Private m_FileID As Int64
        Private m_UserID As Int64
        Private m_CheckoutState As FBEnumerations.CheckoutState
        Private m_CheckedOutFrom As DateTime
        Private m_CheckedOutTo As DateTime

#End Region

#Region "Constructors"

        Public Sub New()
            m_CheckoutID = 0
            m_ProjectID = 0
            m_FileID = 0
            m_UserID = 0
            ' CheckoutState starts at CheckedOut, so a filter whose state is never set still holds
            ' that state rather than a neutral one.
            m_CheckoutState = FBEnumerations.CheckoutState.CheckedOut
            ' Visual Basic's implicit string-to-DateTime conversion makes both range ends 1
            ' January 1990; since day and month are both 1, the culture's date order does not
            ' matter, and nothing later keeps From at or before To.
            m_CheckedOutFrom = "1/1/1990"
            m_CheckedOutTo = "1/1/1990"
        End Sub

#End Region

#Region "Public Properties"

        Public Property FileID() As Int64
            Get
                Return m_FileID
            End Get

            Set(ByVal Value As Int64)
                m_FileID = Value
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


        Public Property CheckoutID() As Int64
            Get
                Return m_CheckoutID
            End Get

            Set(ByVal Value As Int64)
                m_CheckoutID = Value
            End Set
        End Property

        Public Property UserID() As Int64
            Get
                Return m_UserID
            End Get

            Set(ByVal Value As Int64)
                m_UserID = Value
            End Set
        End Property

        Public Property CheckoutState() As FBEnumerations.CheckoutState
            Get
                Return m_CheckoutState
            End Get

            Set(ByVal Value As FBEnumerations.CheckoutState)
                m_CheckoutState = Value
            End Set
        End Property

        Public Property CheckedOutFrom() As DateTime
            Get
                Return m_CheckedOutFrom
            End Get

            Set(ByVal Value As DateTime)
                m_CheckedOutFrom = Value
            End Set
        End Property

        Public Property CheckedOutTo() As DateTime
            Get
                Return m_CheckedOutTo
            End Get

            Set(ByVal Value As DateTime)
                m_CheckedOutTo = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
