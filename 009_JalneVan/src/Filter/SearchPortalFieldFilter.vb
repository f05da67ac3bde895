Imports System.ComponentModel
Imports JalneVan.Core
Namespace Filter
<Serializable>
Public Class SearchPortalFieldFilter
    Inherits JalneVan.Filter.BaseFilter

    Private m_SearchPortalFieldID As Long
    Private m_FieldID As Long
    Private m_ProjectID As Long
    ''' <summary>
    ''' Nullable, so each flag has three states. Nothing leaves it unset, and True or False match
    ''' that value.
    ''' </summary>
    Private m_EnableSearch As System.Nullable(Of Boolean)
    ''' <summary>
    ''' EnableDisplay has the same three states as EnableSearch and also starts as Nothing.
    ''' </summary>
    Private m_EnableDisplay As System.Nullable(Of Boolean)
    Private m_DisplayName As String
    ''' <summary>
    ''' Status starts at Unknown, while SearchPortalAccessCodeFilter starts its Status at All.
    ''' </summary>
    Private m_Status As FBEnumerations.SearchPortalFieldStatus

    ''' <summary>
    ''' Field and project ids are unset at -999, the portal field id at 0, the display name empty
    ''' and Status Unknown.
    ''' </summary>
    Public Sub New()
        m_SearchPortalFieldID = 0
        m_FieldID = -999
        m_ProjectID = -999
        ' Assigning Nothing to a Nullable(Of Boolean) leaves HasValue False; reading .Value then
        ' throws InvalidOperationException, and GetValueOrDefault returns False, so readers should
        ' test HasValue before using the flag.
        m_EnableSearch = Nothing
        m_EnableDisplay = Nothing
        ' DisplayName starts as "" but its setter accepts Nothing.
        m_DisplayName = ""
        m_Status = FBEnumerations.SearchPortalFieldStatus.Unknown
    End Sub

    Public Property SearchPortalFieldID() As Long
        Get
            Return m_SearchPortalFieldID
        End Get
        Set(ByVal Value As Long)
            Me.m_SearchPortalFieldID = Value
        End Set
    End Property
    Public Property FieldID() As Long
        Get
            Return Me.m_FieldID
        End Get
        Set(ByVal Value As Long)
            Me.m_FieldID = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the Nullable itself, so callers receive the three-state value rather than
    ''' a plain Boolean.
    ''' </summary>
    Public Property EnableSearch() As System.Nullable(Of Boolean)
        Get
            Return Me.m_EnableSearch
        End Get
        Set(ByVal Value As System.Nullable(Of Boolean))
            Me.m_EnableSearch = Value
        End Set
    End Property
    Public Property EnableDisplay() As System.Nullable(Of Boolean)
        Get
            Return Me.m_EnableDisplay
        End Get
        Set(ByVal Value As System.Nullable(Of Boolean))
            Me.m_EnableDisplay = Value
        End Set
    End Property
    Public Property DisplayName() As String
        Get
            Return Me.m_DisplayName
        End Get
        Set(ByVal Value As String)
            Me.m_DisplayName = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.SearchPortalFieldStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.SearchPortalFieldStatus)
            m_Status = Value
        End Set
    End Property
    ''' <summary>
    ''' ProjectID starts at -999 here, while SearchPortalAccessCodeFilter starts its ProjectID at 0,
    ''' so the two filters use different starting values for the same criterion.
    ''' </summary>
    Public Property ProjectID() As Long
        Get
            Return Me.m_ProjectID
        End Get
        Set(ByVal Value As Long)
            Me.m_ProjectID = Value
        End Set
    End Property
End Class
End Namespace
