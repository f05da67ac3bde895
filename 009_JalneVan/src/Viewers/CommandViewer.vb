Namespace Viewers

    ''' <summary>
    ''' Opens a file of a project in its own viewer window (frmMainViewer with a FullViewer), from
    ''' code: set the connection (FBBusiness or the connection properties), ProjectID and FileID,
    ''' then ShowData.
    ''' </summary>
    Public Class CommandViewer
        Inherits BaseViewer

        Public Property FileID As Long
        Public Property DocumentID As Long
        Public Property ShowFileViewer As Boolean = True

        Public Overrides Function ShowData() As Boolean
            If Not SetupConnection() Then Return False
            Dim Frm As New Forms.frmMainViewer
            Dim Viewer As FullViewer = CType(Frm.FullViewer, FullViewer)
            Viewer.FBBusiness = m_FBBusiness
            Viewer.ProjectID = m_ProjectID
            Viewer.Project = m_Project
            Viewer.AppliedGroup = m_AppliedGroup
            Viewer.SiteURL = m_SiteURL
            Viewer.FileID = FileID
            Viewer.DocumentID = DocumentID
            Viewer.ShowFileViewer = ShowFileViewer
            Return Frm.ShowData()
        End Function

    End Class

End Namespace
