' Holds integration resource criteria in a serializable BaseFilter subclass: an integration ID, a
' resource ID and a name, read and written through plain properties.
Imports System
Namespace Filter
    <Serializable()> Public Class IntegrationResourceFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_IntegrationID As Int64
        Private m_IntegrationResourceID As Int64
        Private m_Name As String

#End Region

#Region "Constructors"

        Public Sub New()
            ' Nothing assigned to an Int64 field becomes 0, so both IDs start exactly as if 0 had
            ' been written; the name starts as String.Empty but may later be set to Nothing.
            m_IntegrationID = Nothing
            m_IntegrationResourceID = Nothing
            m_Name = String.Empty
        End Sub

#End Region

#Region "Public Properties"

        Public Property IntegrationID() As Int64
            Get
                Return m_IntegrationID
            End Get

            Set(ByVal Value As Int64)
                m_IntegrationID = Value
            End Set
        End Property

        Public Property IntegrationResourceID() As Int64
            Get
                Return m_IntegrationResourceID
            End Get

            Set(ByVal Value As Int64)
                m_IntegrationResourceID = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_Name
            End Get

            Set(ByVal Value As String)
                m_Name = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
