' Holds two Int64 criteria, a checklist item ID and a file ID, in a serializable BaseFilter
' subclass; both start at 0, and the properties read and write them directly without validation.
Namespace Filter
    <Serializable()> Public Class ChecklistItemFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ChecklistItemID As Int64
        Private m_FileID As Int64

#End Region

#Region "Constructors"

        Public Sub New()
            m_ChecklistItemID = 0
            m_FileID = 0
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

        Public Property ChecklistItemID() As Int64
            Get
                Return m_ChecklistItemID
            End Get

            Set(ByVal Value As Int64)
                m_ChecklistItemID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
