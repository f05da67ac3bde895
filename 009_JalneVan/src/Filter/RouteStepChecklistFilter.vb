' Holds the keys a route step checklist lookup is narrowed by: checklist entry, route step, route
' step task and routed item. The checklist key starts at 0 and the other three at -999, so a key
' the caller never sets stays at -999, which is distinct from a zero key.
Namespace Filter
<Serializable>
Public Class RouteStepChecklistFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_RouteStepChecklistID As Long
    Private m_RouteStepID As Long
    Private m_RouteStepTaskID As Long
    Private m_RoutedItemID As Long

    ''' <summary>
    ''' Uses 0 for this filter's own key and -999 for the three related keys, the same split used by
    ''' EformGroupFilter.
    ''' </summary>
    Public Sub New()
        m_RouteStepChecklistID = 0
        m_RouteStepID = -999
        m_RouteStepTaskID = -999
        m_RoutedItemID = -999
    End Sub

    <ComponentModel.Description("Route step checklist id to filter on")>
    Public Property RouteStepChecklistID() As Long
        Get
            Return m_RouteStepChecklistID
        End Get
        Set(ByVal Value As Long)
            m_RouteStepChecklistID = Value
        End Set
    End Property

    <ComponentModel.Description("Route step id to filter on")>
    Public Property RouteStepID() As Long
        Get
            Return m_RouteStepID
        End Get
        Set(ByVal Value As Long)
            m_RouteStepID = Value
        End Set
    End Property

    <ComponentModel.Description("Route step task id to filter on")>
    Public Property RouteStepTaskID() As Long
        Get
            Return m_RouteStepTaskID
        End Get
        Set(ByVal Value As Long)
            m_RouteStepTaskID = Value
        End Set
    End Property

    <ComponentModel.Description("Routed item id to filter on")>
    Public Property RoutedItemID() As Long
        Get
            Return m_RoutedItemID
        End Get
        Set(ByVal Value As Long)
            m_RoutedItemID = Value
        End Set
    End Property
End Class
End Namespace
