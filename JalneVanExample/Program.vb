''' <summary>
''' The shortest host of the client library 009: it shows frmLogin, logs in as UI.Forms.Main.Login does
''' (FBFunctions.AutoData, then Business.Standard.Login, where a positive user ID is a login), then opens
''' the window its first argument names with the logged-in business object:
'''   JalneVanExample.exe viewer|admin|scan|report [connection]
''' A refused login, or a connection such as a folder that is no archive where the user finds no
''' project, shows why and asks again; Cancel ends the program. When the window closes, the
''' connection opened at login is closed (a folder archive writes its XML files then) and the
''' program ends.
''' </summary>
Public Module Program
    <STAThread>
    Public Sub Main(ByVal Args As String())
        Application.EnableVisualStyles()
        Dim Login As New UI.Forms.frmLogin
        If Args.Length > 1 Then Login.Connection = Args(1)
        Dim FBData As Data.BaseData = Nothing
        Dim FBBusiness As Business.Standard = Nothing
        Do While FBBusiness Is Nothing
            If Login.ShowLogin() <> DialogResult.OK Then Return
            Dim Refusal As String = "No project of this connection is open to this user."
            Try
                FBData = FBFunctions.AutoData(String.Empty, Login.Connection)
                Dim Candidate As New Business.Standard(FBData)
                FBData.OpenConnection()
                If Candidate.Login(Login.UserName, Login.Password) > 0 AndAlso Candidate.LoggedInUser.Projects.Count > 0 Then FBBusiness = Candidate
            Catch ex As Exception
                Refusal = ex.Message
            End Try
            If FBBusiness Is Nothing Then MessageBox.Show(Refusal, Login.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Loop
        FBBusiness.Projects = FBBusiness.LoggedInUser.Projects
        Dim Project As Project = FBBusiness.Projects(0)

        Dim Window As Form
        Select Case If(Args.Length > 0, Args(0).ToLower, "viewer")
            Case "admin"
                Dim Admin As New frmMainAdminViewer
                Admin.FBBusiness = FBBusiness
                Admin.ShowData()
                Window = Admin
            Case "scan"
                Dim Scan As New frmScanViewer
                Scan.Scanning1.FBBusiness = FBBusiness
                Scan.Scanning1.Project = Project
                If Not Scan.ShowData() Then Return
                Window = Scan
            Case "report"
                Dim Report As New frmMainReportViewer
                Report.ReportViewer.FBBusiness = FBBusiness
                Report.ReportViewer.Project = Project
                Project.Files.Fill()
                Report.ReportViewer.File = Project.Files(0)
                Report.ShowData()
                Window = Report
            Case Else
                Dim Viewer As New frmMainViewer
                Viewer.FullViewer.FBBusiness = FBBusiness
                Viewer.FullViewer.Project = Project
                Viewer.FullViewer.ShowFileViewer = True
                Viewer.ShowData()
                Window = Viewer
        End Select
        Application.Run(Window)
        Try
            FBData.CloseConnection()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Login.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Module
