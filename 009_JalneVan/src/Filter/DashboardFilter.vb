' Holds dashboard search criteria in a serializable BaseFilter subclass: an ID, a name, a user ID
' and a global flag stored as a number. The properties pass values straight through to the fields.
Imports System
Namespace Filter
    <Serializable()> Public Class DashboardFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_DashboardID As Int64
        Private m_DashboardName As String
        ''' <summary>
        ''' m_UserID and m_IsGlobal are both 32-bit while their properties are Int64. Reads widen
        ''' without loss, but each setter narrows, so only Int32-range values can be stored; both
        ''' fields start at -1 rather than 0.
        ''' </summary>
        Private m_UserID As Int32
        Private m_IsGlobal As Integer

#End Region

#Region "Constructors"

        Public Sub New()
            m_DashboardID = 0L
            m_DashboardName = String.Empty
            m_UserID = -1
            m_IsGlobal = -1
        End Sub

#End Region

#Region "Public Properties"

        Public Property DashboardID() As Int64
            Get
                Return m_DashboardID
            End Get

            Set(ByVal Value As Int64)
                m_DashboardID = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_DashboardName
            End Get

            Set(ByVal Value As String)
                m_DashboardName = Value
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
        Public Property IsGlobal() As Int64
            Get
                Return m_IsGlobal
            End Get

            Set(ByVal Value As Int64)
                m_IsGlobal = Value
            End Set
        End Property
#End Region

    End Class
End Namespace
