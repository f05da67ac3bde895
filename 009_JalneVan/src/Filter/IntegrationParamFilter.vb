' Holds three Int64 IDs in a serializable BaseFilter subclass, for an integration resource, a
' parameter and a parent parameter, each exposed through a plain get/set property.
Namespace Filter
    <Serializable()> Public Class IntegrationParamFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_IntegrationResourceID As Int64
        Private m_IntegrationParamID As Int64
        Private m_ParentIntegrationParamID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            ' Assigning Nothing to an Int64 stores the type's default of 0, so all three IDs start
            ' at 0 and are never null; a caller cannot tell an unset ID from one set to 0.
            m_IntegrationResourceID = Nothing
            m_IntegrationParamID = Nothing
            m_ParentIntegrationParamID = Nothing
        End Sub

#End Region

#Region "Public Properties"

        Public Property IntegrationResourceID() As Int64
            Get
                Return m_IntegrationResourceID
            End Get

            Set(ByVal Value As Int64)
                m_IntegrationResourceID = Value
            End Set
        End Property

        Public Property IntegrationParamID() As Int64
            Get
                Return m_IntegrationParamID
            End Get

            Set(ByVal Value As Int64)
                m_IntegrationParamID = Value
            End Set
        End Property

        Public Property ParentIntegrationParamID() As Int64
            Get
                Return m_ParentIntegrationParamID
            End Get

            Set(ByVal Value As Int64)
                m_ParentIntegrationParamID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
