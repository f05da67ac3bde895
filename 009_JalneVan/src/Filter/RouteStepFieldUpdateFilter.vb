Namespace Filter
''' <summary>
''' Serializable so the two ids can be copied with the rest of the BaseFilter state.
''' </summary>
<Serializable>
Public Class RouteStepFieldUpdateFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_RouteStepFieldUpdateID As Long
    ''' <summary>
    ''' Only RouteStepID starts at -999, so a filter given just a field update id still carries -999
    ''' for the route step.
    ''' </summary>
    Private m_RouteStepID As Long

    Public Sub New()
        ' The field update id is unset at 0 and the route step id at -999.
        m_RouteStepFieldUpdateID = 0
        m_RouteStepID = -999
    End Sub

    Public Property RouteStepFieldUpdateID() As Long
        Get
            Return m_RouteStepFieldUpdateID
        End Get
        Set(ByVal Value As Long)
            m_RouteStepFieldUpdateID = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes any Long; assigning -999 restores the constructor's value.
    ''' </summary>
    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(ByVal Value As Long)
            m_RouteStepID = Value
        End Set
    End Property

End Class
End Namespace
