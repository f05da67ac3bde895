' Holds two Int64 criteria, a document ID and a route path ID, in a serializable BaseFilter
' subclass; both start at 0 and are exposed through plain properties with no validation.
Namespace Filter
    <Serializable()> Public Class RoutePathFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_DocumentID As Int64
        Private m_RoutePathID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_DocumentID = 0
            m_RoutePathID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property DocumentID() As Int64
            Get
                Return m_DocumentID
            End Get

            Set(ByVal Value As Int64)
                m_DocumentID = Value
            End Set
        End Property

        Public Property RoutePathID() As Int64
            Get
                Return m_RoutePathID
            End Get

            Set(ByVal Value As Int64)
                m_RoutePathID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
