Namespace Filter
''' <summary>
''' Serializable so both ids can be copied with the BaseFilter state.
''' </summary>
<Serializable>
Public Class WordFilter
    Inherits JalneVan.Filter.BaseFilter

    ''' <summary>
    ''' Both ids start at 0, so a real id of 0 cannot be told apart from an unassigned one.
    ''' </summary>
    Private m_WordID As Long
    Private m_DocumentID As Long

    ''' <summary>
    ''' Both ids start at 0, the unset value for this filter.
    ''' </summary>
    Public Sub New()
        m_WordID = 0
        m_DocumentID = 0
    End Sub

    ''' <summary>
    ''' The setter stores any Long without checks; assigning 0 restores the starting value.
    ''' </summary>
    Public Property WordID() As Long
        Get
            Return m_WordID
        End Get
        Set(ByVal Value As Long)
            m_WordID = Value
        End Set
    End Property
    Public Property DocumentID() As Long
        Get
            Return m_DocumentID
        End Get
        Set(ByVal Value As Long)
            m_DocumentID = Value
        End Set
    End Property

End Class
End Namespace
