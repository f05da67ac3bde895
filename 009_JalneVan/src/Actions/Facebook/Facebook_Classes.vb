' Classes that hold a status feed as plain properties: FacebookStatusArray wraps a list of
' FaceBookStatus entries and a Paging object that carries previous and next strings. Each status
' keeps its timestamps as the raw strings it was given, and CreatedTime and UpdatedTime turn them
' into DateTime values only when asked. The property names stay lowercase with underscores, so
' renaming one changes the name that any name-based serializer would match against.
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json


Namespace Actions.Facebook

#Region "Facebook Classes"
''' <summary>
''' One status entry. The reference-typed members from, likes and comments stay Nothing until
''' something assigns them, so callers should check them before reading nested values.
''' </summary>
Public Class FaceBookStatus

    Private m_id As String
    Public Property id() As String
        Get
            Return m_id
        End Get
        Set(ByVal value As String)
            m_id = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets are needed because From is a Visual Basic keyword; without them the declaration
    ''' would not compile.
    ''' </summary>
    Private m_from As [From]
    Public Property from() As [From]
        Get
            Return m_from
        End Get
        Set(ByVal value As [From])
            m_from = value
        End Set
    End Property

    Private m_message As String
    Public Property message() As String
        Get
            Return m_message
        End Get
        Set(ByVal value As String)
            m_message = value
        End Set
    End Property

    Private m_picture As String
    Public Property picture() As String
        Get
            Return m_picture
        End Get
        Set(ByVal value As String)
            m_picture = value
        End Set
    End Property

    Private m_link As String
    Public Property link() As String
        Get
            Return m_link
        End Get
        Set(ByVal value As String)
            m_link = value
        End Set
    End Property

    Private m_name As String
    Public Property name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    Private m_caption As String
    Public Property caption() As String
        Get
            Return m_caption
        End Get
        Set(ByVal value As String)
            m_caption = value
        End Set
    End Property

    Private m_description As String
    Public Property description() As String
        Get
            Return m_description
        End Get
        Set(ByVal value As String)
            m_description = value
        End Set
    End Property

    Private m_icon As String
    Public Property icon() As String
        Get
            Return m_icon
        End Get
        Set(ByVal value As String)
            m_icon = value
        End Set
    End Property

    Private m_type As String
    Public Property type() As String
        Get
            Return m_type
        End Get
        Set(ByVal value As String)
            m_type = value
        End Set
    End Property

    ''' <summary>
    ''' The timestamp is stored unparsed, so a malformed value never blocks assignment; problems
    ''' only show up when CreatedTime is called.
    ''' </summary>
    Private m_created_time As String
    Public Property created_time() As String
        Get
            Return m_created_time
        End Get
        Set(ByVal value As String)
            m_created_time = value
        End Set
    End Property

    ''' <summary>
    ''' TryParse uses the current culture. A Nothing, empty or unrecognised string makes it return
    ''' False, and the method then returns DateTime.MinValue instead of throwing. Callers therefore
    ''' cannot tell a missing time from a bad one. Compare the result with MinValue before using it
    ''' for sorting or display.
    ''' </summary>
    Public Function CreatedTime() As System.DateTime
        Dim dt As System.DateTime
        If System.DateTime.TryParse(m_created_time, dt) Then
            Return dt
        Else
            Return System.DateTime.MinValue
        End If

    End Function


    Private m_updated_time As String
    Public Property updated_time() As String
        Get
            Return m_updated_time
        End Get
        Set(ByVal value As String)
            m_updated_time = value
        End Set
    End Property

    ''' <summary>
    ''' This works the same way as CreatedTime, but on updated_time. Any value that does not parse
    ''' gives DateTime.MinValue, so sorting by this value puts such entries first.
    ''' </summary>
    Public Function UpdatedTime() As System.DateTime
        Dim dt As System.DateTime
        If System.DateTime.TryParse(m_updated_time, dt) Then
            Return dt
        Else
            Return System.DateTime.MinValue
        End If

    End Function

    Private m_likes As Likes
    Public Property likes() As Likes
        Get
            Return m_likes
        End Get
        Set(ByVal value As Likes)
            m_likes = value
        End Set
    End Property

    Private m_comments As Comments
    Public Property comments() As Comments
        Get
            Return m_comments
        End Get
        Set(ByVal value As Comments)
            m_comments = value
        End Set
    End Property

    ''' <summary>
    ''' As a Boolean, this reads False when it was never set, so an absent value looks the same as
    ''' an unpublished entry.
    ''' </summary>
    Private m_is_published As Boolean
    Public Property is_published() As Boolean
        Get
            Return m_is_published
        End Get
        Set(ByVal value As Boolean)
            m_is_published = value
        End Set
    End Property


End Class

Public Class Paging
    Private m_previous As String
    Public Property previous() As String
        Get
            Return m_previous
        End Get
        Set(ByVal value As String)
            m_previous = value
        End Set
    End Property

    Private m_next As String
    ''' <summary>
    ''' Next is a Visual Basic keyword, so the property name has to be bracketed. Callers outside
    ''' this class can still write paging.next.
    ''' </summary>
    Public Property [next]() As String
        Get
            Return m_next
        End Get
        Set(ByVal value As String)
            m_next = value
        End Set
    End Property
End Class

''' <summary>
''' The container for one page of statuses, with its paging links.
''' </summary>
Public Class FacebookStatusArray

    ''' <summary>
    ''' This list is never created here. data is Nothing until it is assigned, so a For Each over it
    ''' on a fresh instance throws, and callers must test for Nothing first.
    ''' </summary>
    Private m_data As List(Of FaceBookStatus)
    Public Property data() As List(Of FaceBookStatus)
        Get
            Return m_data
        End Get
        Set(ByVal value As List(Of FaceBookStatus))
            m_data = value
        End Set
    End Property

    Private m_paging As Paging
    Public Property paging() As Paging
        Get
            Return m_paging
        End Get
        Set(ByVal value As Paging)
            m_paging = value
        End Set
    End Property
End Class


#End Region

End Namespace
