' Holds integration search criteria in a serializable BaseFilter subclass: a project ID, an
' integration ID and a name, read and written through plain properties.
Imports System
Namespace Filter
    <Serializable()> Public Class IntegrationFilter

        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_IntegrationID As Int64
        Private m_Name As String

#End Region

#Region "Constructors"

        Public Sub New()
            ' ProjectID starts at -999, while assigning Nothing to the Int64 m_IntegrationID
            ' stores the type's default of 0, so the two IDs begin at different values.
            m_ProjectID = -999
            m_IntegrationID = Nothing
            m_Name = String.Empty
        End Sub

#End Region

#Region "Public Properties"

        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get

            Set(ByVal Value As Int64)
                m_ProjectID = Value
            End Set
        End Property

        Public Property IntegrationID() As Int64
            Get
                Return m_IntegrationID
            End Get

            Set(ByVal Value As Int64)
                m_IntegrationID = Value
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
