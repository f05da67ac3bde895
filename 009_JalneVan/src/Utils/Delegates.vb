Namespace Utils
''' <summary>
''' This object owns the PIDL passed to the constructor, which Dispose frees.
''' </summary>
Public Class FolderSelChangedEventArgs
    Inherits EventArgs
    Implements IDisposable

    Private pidlNewSelect As IntPtr

    Friend Sub New(ByVal pidlNewSelect As IntPtr)
        Me.pidlNewSelect = pidlNewSelect
    End Sub

    ''' <summary>
    ''' The pointer stays owned by this object and must not be used after Dispose.
    ''' </summary>
    Public ReadOnly Property CurSelFolderPidl() As IntPtr
        Get
            Return pidlNewSelect
        End Get

    End Property

    Public ReadOnly Property CurSelFolderPath() As String
        Get
            ' 260 characters is MAX_PATH, the buffer size SHGetPathFromIDList expects. Read this
            ' before Dispose, since it uses the same PIDL.
            Dim pathBuffer As New System.Text.StringBuilder(260)

            UnManagedMethods.SHGetPathFromIDList(pidlNewSelect, pathBuffer)
            Return pathBuffer.ToString()
        End Get
    End Property

    ''' <summary>
    ''' The pidlNewSelect parameter is a pointer to an ITEMIDLIST structure that contains 
    ''' the identifier for the selected folder. 
    ''' Note that it is the callee's responsibility to free this structure. 
    ''' For this reason this class implements IDisposable and 
    ''' Dispose should be called to ensure that this structure is freed. 
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UnManagedMethods.SHMemFree(pidlNewSelect)
    End Sub

End Class


Public Class IUnknownObtainedEventArgs
    Inherits EventArgs

    Private m_siteUnknown As Object

    Friend Sub New(ByVal siteUnknown As Object)
        m_siteUnknown = siteUnknown
    End Sub

    Public ReadOnly Property SiteUnknown() As Object
        Get
            Return m_siteUnknown
        End Get
    End Property

End Class


Public Class ValidateFailedEventArgs
    Private m_invalidText As String
    Private m_dismissDialog As Boolean = False

    Friend Sub New(ByVal invalidText As String)
        m_invalidText = invalidText
    End Sub

    Public ReadOnly Property InvalidText() As String
        Get
            Return m_invalidText
        End Get

    End Property

    ''' <summary>
    ''' This starts False until a handler sets it.
    ''' </summary>
    Public Property DismissDialog() As Boolean 'FxCop requires properties to have get.
        Get
            Return m_dismissDialog
        End Get
        Set(ByVal value As Boolean)
            m_dismissDialog = value
        End Set
    End Property

End Class

End Namespace
