' Narrows a process route revision lookup by revision key, route key and published route key, and
' carries a LoadDiagram switch. The constructor only sets LoadDiagram to True, so the three keys
' keep the Long default of 0.
Imports JalneVan.Core
Namespace Filter
<Serializable>
Public Class ProcessRouteRevisionFilter
    Inherits JalneVan.Filter.BaseFilter
    Private m_ProcessRouteRevisionID As Long
    Private m_RouteID As Long
    'we want also to filter to see if there is a published route running
    Private m_PublishedRouteID As Long
    ''' <summary>
    ''' Defaults to True in the constructor, so callers must set it to False to turn it off.
    ''' </summary>
    Private m_LoadDiagram As Boolean
    <ComponentModel.Description("Process route revision id to filter on")>
    Public Property ProcessRouteRevisionID() As Long
        Get
            Return m_ProcessRouteRevisionID
        End Get
        Set(value As Long)
            m_ProcessRouteRevisionID = value
        End Set
    End Property
    <ComponentModel.Description("The route id of the process route this revision applies to")>
    Public Property RouteID() As Long
        Get
            Return m_RouteID
        End Get
        Set(value As Long)
            m_RouteID = value
        End Set
    End Property
    <ComponentModel.Description("Published route id to filter on")>
    Public Property PublishedRouteID() As Long
        Get
            Return m_PublishedRouteID
        End Get
        Set(value As Long)
            m_PublishedRouteID = value
        End Set
    End Property
    <ComponentModel.Description("Include loading of the revision's diagram xml from the database to filter on")>
    Public Property LoadDiagram() As Boolean
        Get
            Return m_LoadDiagram
        End Get
        Set(value As Boolean)
            m_LoadDiagram = value
        End Set
    End Property
    ''' <summary>
    ''' Runs after the field defaults, so every ID stays 0 and only the diagram switch changes.
    ''' </summary>
    Public Sub New()
        m_LoadDiagram = True
    End Sub
End Class
End Namespace
