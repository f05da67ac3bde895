Namespace Filter
''' <summary>
''' Serializable so the filter's two ids can be carried by runtime serializers along with its
''' BaseFilter state.
''' </summary>
<Serializable>
Public Class PasswordFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_PasswordID As Long
    Private m_UserID As Long

    ''' <summary>
    ''' Both ids start at 0, the unset value for this filter.
    ''' </summary>
    Public Sub New()
        m_PasswordID = 0
        m_UserID = 0
    End Sub


    ''' <summary>
    ''' Setters accept any Long; assigning 0 returns either id to the value the constructor gave it.
    ''' </summary>
    Public Property PasswordID() As Long
        Get
            Return m_PasswordID
        End Get
        Set(ByVal Value As Long)
            m_PasswordID = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = Value
        End Set
    End Property

End Class
End Namespace
