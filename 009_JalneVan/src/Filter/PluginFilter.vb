' Describes which plugins a lookup should return: by project, plugin key or name, rights, and
' display and enabled flags, with IncludeGlobal as a separate switch alongside the project key.
' Three of the flags are kept as Integer fields but exposed as enum types, converting on every get
' and set, while the rest pass straight through. The constructor starts the project key at -999,
' IncludeGlobal at False, every other number at 0 and the name at an empty string.
Imports JalneVan.Core

Namespace Filter
<Serializable>
Public Class PluginFilter
    Inherits JalneVan.Filter.BaseFilter

    ''' <summary>
    ''' Starts at -999 rather than 0, unlike the other numeric fields.
    ''' </summary>
    Private m_ProjectID As Long
    Private m_IncludeGlobal As Boolean
    Private m_PluginID As Long
    Private m_PluginName As String
    Private m_Rights As Integer
    ''' <summary>
    ''' m_Hidden, m_Type and m_EnablePlugin hold enum values as Integer, and their properties cast
    ''' in both directions. A new filter therefore reports whichever enum member equals 0, or the
    ''' bare number 0 if none does.
    ''' </summary>
    Private m_Hidden As Integer
    Private m_Type As Integer
    Private m_ReplacePage As Integer
    Private m_ViewerDisplay As Integer
    Private m_WebViewerDisplay As Integer
    Private m_FileDetailDisplay As Integer
    Private m_DropDownDisplay As Integer
    Private m_EnablePlugin As Integer

    Public Sub New()
        m_ProjectID = -999
        m_IncludeGlobal = False
        m_PluginID = 0
        m_PluginName = String.Empty
        m_Rights = 0
        m_Hidden = 0
        m_Type = 0
        m_ReplacePage = 0
        m_ViewerDisplay = 0
        m_WebViewerDisplay = 0
        m_FileDetailDisplay = 0
        m_DropDownDisplay = 0
        m_EnablePlugin = 0
    End Sub

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of ProjectID, since the filter itself does not combine the two.
    ''' </summary>
    Public Property IncludeGlobal() As Boolean
        Get
            Return m_IncludeGlobal
        End Get
        Set(ByVal Value As Boolean)
            m_IncludeGlobal = Value
        End Set
    End Property

    Public Property PluginID() As Long
        Get
            Return m_PluginID
        End Get
        Set(ByVal Value As Long)
            m_PluginID = Value
        End Set
    End Property

    Public Property PluginName() As String
        Get
            Return m_PluginName
        End Get
        Set(ByVal Value As String)
            m_PluginName = Value
        End Set
    End Property

    Public Property Rights() As Integer
        Get
            Return m_Rights
        End Get
        Set(ByVal Value As Integer)
            m_Rights = Value
        End Set
    End Property

    Public Property Hidden() As FBEnumerations.Plugins.PluginVisibility
        Get
            ' Any Integer is cast to the enum, even one with no named member.
            Return CType(m_Hidden, FBEnumerations.Plugins.PluginVisibility)
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginVisibility)
            ' Stores the underlying number of the chosen member.
            m_Hidden = CType(Value, Integer)
        End Set
    End Property

    Public Property Type() As FBEnumerations.Plugins.PluginType
        Get
            ' Same Integer-to-enum cast as Hidden.
            Return CType(m_Type, FBEnumerations.Plugins.PluginType)
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginType)
            m_Type = CType(Value, Integer)
        End Set
    End Property

    Public Property ReplacePage() As Integer
        Get
            Return m_ReplacePage
        End Get
        Set(ByVal Value As Integer)
            m_ReplacePage = Value
        End Set
    End Property

    Public Property ViewerDisplay() As Integer
        Get
            Return m_ViewerDisplay
        End Get
        Set(ByVal Value As Integer)
            m_ViewerDisplay = Value
        End Set
    End Property

    Public Property WebViewerDisplay() As Integer
        Get
            Return m_WebViewerDisplay
        End Get
        Set(ByVal Value As Integer)
            m_WebViewerDisplay = Value
        End Set
    End Property

    Public Property FileDetailDisplay() As Integer
        Get
            Return m_FileDetailDisplay
        End Get
        Set(ByVal Value As Integer)
            m_FileDetailDisplay = Value
        End Set
    End Property

    Public Property DropDownDisplay() As Integer
        Get
            Return m_DropDownDisplay
        End Get
        Set(ByVal Value As Integer)
            m_DropDownDisplay = Value
        End Set
    End Property

    Public Property EnablePlugin() As FBEnumerations.Plugins.PluginEnabledState
        Get
            ' With the constructor's 0, this returns the enum value 0.
            Return CType(m_EnablePlugin, FBEnumerations.Plugins.PluginEnabledState)
        End Get
        Set(ByVal Value As FBEnumerations.Plugins.PluginEnabledState)
            m_EnablePlugin = CType(Value, Integer)
        End Set
    End Property

End Class
End Namespace
