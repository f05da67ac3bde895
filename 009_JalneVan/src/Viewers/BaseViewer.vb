Imports JalneVan.Interfaces.Viewers
Imports Microsoft.Win32

Namespace Viewers

    ''' <summary>
    ''' Common base of the viewer controls (FullViewer, FileViewer, DocumentViewer...): holds the
    ''' connection settings, the business object, the project and the applied group, and the events
    ''' of iBaseViewer.
    ''' </summary>
    Public Class BaseViewer
        Inherits System.Windows.Forms.UserControl
        Implements iBaseViewer

        Public Event FB_PackagingPages(ByVal e As JalneVan.FBEventArgs.PackagePagesEventArgs) Implements iBaseViewer.FB_PackagingPages
        Public Event FB_SetBusiness(ByVal Business As Business.Standard) Implements iBaseViewer.FB_SetBusiness
        Public Event FB_LogEvent(ByVal Message As String, ByVal Tick As Integer) Implements iBaseViewer.FB_LogEvent
        Public Event FB_EmailDocument(ByRef Pages As String(), ByRef Subject As String, ByRef Body As String) Implements iBaseViewer.FB_EmailDocument
        Public Event FB_CheckLockingRights(ByVal Entity As Base, ByVal e As JalneVan.FBEventArgs.LockingRightArgs) Implements iBaseViewer.FB_CheckLockingRights

        Protected m_FBBusiness As Business.BaseBusiness = Nothing
        Protected m_Project As Project = Nothing
        Protected m_ProjectID As Long = 0
        Protected m_AppliedGroup As Group = Nothing
        Protected m_SiteURL As String = String.Empty
        Protected m_SessionID As String = String.Empty
        Protected m_GUID As String = String.Empty
        Protected m_Connection As String = String.Empty
        Protected m_UserName As String = String.Empty
        Protected m_Password As String = String.Empty
        Protected m_PromptLoginOnFailure As Boolean = False
        Private m_LogFile As String = String.Empty

        Public Property FBBusiness() As Business.BaseBusiness Implements iBaseViewer.FBBusiness
            Get
                Return m_FBBusiness
            End Get
            Set(ByVal value As Business.BaseBusiness)
                m_FBBusiness = value
            End Set
        End Property

        Public Property Project() As Project Implements iBaseViewer.Project
            Get
                Return m_Project
            End Get
            Set(ByVal value As Project)
                m_Project = value
                If value IsNot Nothing Then m_ProjectID = value.ID
            End Set
        End Property

        Public Property ProjectID() As Long
            Get
                Return m_ProjectID
            End Get
            Set(ByVal value As Long)
                m_ProjectID = value
            End Set
        End Property

        Public Property AppliedGroup() As Group Implements iBaseViewer.AppliedGroup
            Get
                Return m_AppliedGroup
            End Get
            Set(ByVal value As Group)
                m_AppliedGroup = value
            End Set
        End Property

        Public Property SiteURL() As String Implements iBaseViewer.SiteURL
            Get
                Return m_SiteURL
            End Get
            Set(ByVal value As String)
                m_SiteURL = value
            End Set
        End Property

        Public Property SessionID() As String Implements iBaseViewer.SessionID
            Get
                Return m_SessionID
            End Get
            Set(ByVal value As String)
                m_SessionID = value
            End Set
        End Property

        Public Property GUID() As String Implements iBaseViewer.GUID
            Get
                Return m_GUID
            End Get
            Set(ByVal value As String)
                m_GUID = value
            End Set
        End Property

        Public Property Connection() As String Implements iBaseViewer.Connection
            Get
                Return m_Connection
            End Get
            Set(ByVal value As String)
                m_Connection = value
            End Set
        End Property

        Public Property UserName() As String Implements iBaseViewer.UserName
            Get
                Return m_UserName
            End Get
            Set(ByVal value As String)
                m_UserName = value
            End Set
        End Property

        Public Property Password() As String Implements iBaseViewer.Password
            Get
                Return m_Password
            End Get
            Set(ByVal value As String)
                m_Password = value
            End Set
        End Property

        Public Property PromptLoginOnFailure() As Boolean Implements iBaseViewer.PromptLoginOnFailure
            Get
                Return m_PromptLoginOnFailure
            End Get
            Set(ByVal value As Boolean)
                m_PromptLoginOnFailure = value
            End Set
        End Property

        Public Overridable Sub ShowOptions() Implements iBaseViewer.ShowOptions
        End Sub

        Public Overridable Function ShowData() As Boolean Implements iBaseViewer.ShowData
            Return SetupConnection() AndAlso SetupProject()
        End Function

        ''' <summary>
        ''' Builds and logs on the business object from SiteURL (web) or Connection (database or
        ''' folder archive) when none was handed in. True when a logged-in business object stands.
        ''' </summary>
        Protected Function SetupConnection() As Boolean
            If m_FBBusiness Is Nothing Then
                If Not String.IsNullOrEmpty(m_SiteURL) Then
                    m_FBBusiness = FBFunctions.AutoBusiness(m_SiteURL, m_SessionID, m_GUID)
                ElseIf Not String.IsNullOrEmpty(m_Connection) Then
                    Dim FBData As Data.BaseData = FBFunctions.AutoData(m_Connection)
                    m_FBBusiness = New Business.Standard(FBData)
                    FBData.OpenConnection()
                    If Not String.IsNullOrEmpty(m_GUID) Then
                        m_FBBusiness.Login(m_GUID)
                    Else
                        m_FBBusiness.Login(m_UserName, m_Password)
                    End If
                Else
                    Return False
                End If
                RaiseEvent FB_SetBusiness(TryCast(m_FBBusiness, Business.Standard))
            End If
            Return m_FBBusiness.LoggedIn
        End Function

        ''' <summary>
        ''' Finds the project by ProjectID when none was handed in; the project's group is the
        ''' applied group when none was set.
        ''' </summary>
        Protected Function SetupProject() As Boolean
            If m_Project Is Nothing AndAlso m_ProjectID <> 0 AndAlso m_FBBusiness IsNot Nothing Then
                m_Project = m_FBBusiness.Projects.FindProject(m_ProjectID)
            End If
            If m_Project Is Nothing Then Return False
            m_ProjectID = m_Project.ID
            If m_AppliedGroup Is Nothing Then m_AppliedGroup = m_Project.AppliedGroup
            Return True
        End Function

        ''' <summary>
        ''' Asks the host whether the entity may be changed. With no host answering, the business
        ''' object checks the locks itself; a refusal cancels and carries its message in Tag.
        ''' </summary>
        Protected Function LockEventRaiser(ByVal Entity As Base) As JalneVan.FBEventArgs.LockingRightArgs
            Dim args As New JalneVan.FBEventArgs.LockingRightArgs
            RaiseEvent FB_CheckLockingRights(Entity, args)
            If Not args.Handled AndAlso Entity IsNot Nothing AndAlso m_FBBusiness IsNot Nothing Then
                Try
                    m_FBBusiness.CheckLockingRights(Entity)
                Catch ex As FBException
                    args.Cancel = True
                    args.Tag = ex.Message
                    MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            Return args
        End Function


        ''' <summary>
        ''' Packages the documents (zipped, with annotations, COLD as TIFF, PDF as asked), lets the
        ''' host change pages and text (FB_EmailDocument) and hands them to the mail client.
        ''' </summary>
        Protected Sub EMailDocuments(ByVal Project As Project, ByVal Files As FileCollection, ByVal Docs As DocumentCollection, ByVal Subject As String, ByVal Body As String, ByVal ZipContents As Boolean, ByVal IncludeAnnotations As Boolean, ByVal ConvertCOLDtoTIFF As Boolean, Optional ByVal Password As String = "", Optional ByVal ConvertToPDF As Boolean = False)
            Dim Pages() As String = FBFunctions.PackagePages(Project, Files, Docs, ZipContents, ConvertCOLDtoTIFF, IncludeAnnotations, False, Password, ConvertToPDF)
            RaiseEvent FB_EmailDocument(Pages, Subject, Body)
            Dim MailItem As New Mail.MAPI
            MailItem.Subject = If(String.IsNullOrEmpty(Subject), "JalneVan Message", Subject)
            MailItem.Body = If(String.IsNullOrEmpty(Body), "E-mail Document(s) from JalneVan", Body)
            ' Index 0 of a package is never a file.
            For x As Integer = 1 To UBound(Pages)
                If System.IO.File.Exists(Pages(x)) Then MailItem.Attach(Pages(x))
            Next
            Try
                MailItem.Send()
            Finally
                For x As Integer = 1 To UBound(Pages)
                    If System.IO.File.Exists(Pages(x)) Then System.IO.File.Delete(Pages(x))
                Next
            End Try
        End Sub

        ''' <summary>
        ''' Reads the viewer logging options that the General settings page (ctlGeneral) stores.
        ''' </summary>
        Public Sub CheckViewerLogging()
            If CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "EnableViewerLogging", "0")) = "1" Then
                m_LogFile = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LogFile", String.Empty))
            Else
                m_LogFile = String.Empty
            End If
        End Sub

        ''' <summary>
        ''' Reports a step to the host (FB_LogEvent) and, with viewer logging on, appends it to the
        ''' log file.
        ''' </summary>
        Public Sub LogPoint(ByVal Message As String)
            Dim Tick As Integer = Environment.TickCount
            RaiseEvent FB_LogEvent(Message, Tick)
            If Not String.IsNullOrEmpty(m_LogFile) Then
                Try
                    System.IO.File.AppendAllText(m_LogFile, Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbTab & Tick.ToString & vbTab & Message & vbCrLf)
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Registry sub key naming the repository the viewer is connected to, so settings such as
        ''' the copy buffer stay apart between repositories.
        ''' </summary>
        Protected Function GetRegistryPath() As String
            Dim Path As String = m_SiteURL
            If String.IsNullOrEmpty(Path) Then Path = m_Connection
            If String.IsNullOrEmpty(Path) AndAlso m_FBBusiness IsNot Nothing Then Path = m_FBBusiness.SystemName
            If Path Is Nothing Then Path = String.Empty
            For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
                Path = Path.Replace(c, "_"c)
            Next
            Return Path.Replace(";", "_").Replace("=", "_")
        End Function

    End Class

End Namespace
