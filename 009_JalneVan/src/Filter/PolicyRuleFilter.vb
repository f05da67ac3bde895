' Holds two Int64 criteria, a rule ID and a policy ID, in a serializable BaseFilter subclass; both
' start at 0, and the properties copy values in and out unchecked.
Namespace Filter
    <Serializable()> Public Class PolicyRuleFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_RuleID As Int64
        Private m_PolicyID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_RuleID = 0
            m_PolicyID = 0
        End Sub

#End Region

#Region "Public Properties"

        Public Property RuleID() As Int64
            Get
                Return m_RuleID
            End Get

            Set(ByVal Value As Int64)
                m_RuleID = Value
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

#End Region

    End Class
End Namespace
