' A maximized form hosts an AdminViewer control and passes its connection, session and credential
' properties straight through to that control. ShowData loads the control's data and shows the
' form. ShowScreen marks the control as coming from the web admin, loads data, hides the form and
' asks the control for a screen. Both methods start Timer1, whose single tick brings the form
' forward once. On load the form fills settings if needed, may change its title and raises
' ViewerLoaded. When shown, it drops TopMost so it comes forward without staying above other
' windows.
Imports System.ComponentModel
Imports JalneVan.Business
Imports System.Runtime.CompilerServices
Imports JalneVan.Business.Forms
Imports JalneVan.Business.Modules
Imports JalneVan.Viewers
Imports JalneVan.Viewers.Forms.Resources

Namespace Viewers.Forms
Public Class frmMainAdminViewer

    Public Event ViewerLoaded()

    ''' <summary>
    ''' This property and the six after it store nothing in the form. They read and write
    ''' AdminViewer, so their values live in the control and should be set before ShowData or
    ''' ShowScreen.
    ''' </summary>
    Public Property FBBusiness As JalneVan.Business.BaseBusiness
        Get
            Return AdminViewer.FBBusiness
        End Get
        Set(value As JalneVan.Business.BaseBusiness)
            AdminViewer.FBBusiness = value
        End Set
    End Property

    Public Property SiteURL As String
        Get
            Return AdminViewer.SiteURL
        End Get
        Set(value As String)
            AdminViewer.SiteURL = value
        End Set
    End Property

    Public Property SessionID As String
        Get
            Return AdminViewer.SessionID
        End Get
        Set(value As String)
            AdminViewer.SessionID = value
        End Set
    End Property

    Public Property GUID As String
        Get
            Return AdminViewer.GUID
        End Get
        Set(value As String)
            AdminViewer.GUID = value
        End Set
    End Property

    Public Property Connection As String
        Get
            Return AdminViewer.Connection
        End Get
        Set(value As String)
            AdminViewer.Connection = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return AdminViewer.UserName
        End Get
        Set(value As String)
            AdminViewer.UserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return AdminViewer.Password
        End Get
        Set(value As String)
            AdminViewer.Password = value
        End Set
    End Property

    Private m_AutoPosition As Boolean = True

    Public Property AutoPosition() As Boolean
        Get
            Return m_AutoPosition
        End Get
        Set(value As Boolean)
            m_AutoPosition = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Always returns True, whatever AdminViewer.ShowData yields.
    ''' </summary>
    Public Function ShowData() As Boolean

        Dim rVal As Boolean = AdminViewer.ShowData()

        Me.Show()

        Me.Timer1.Start()

        Return True

    End Function

    Public Function ShowScreen(ByVal parameters As ArrayList) As Boolean

        ' FromWebAdmin is set before ShowData so the control loads in that mode. The form is then
        ' hidden and the parameters go to the control unchanged.
        AdminViewer.FromWebAdmin = True
        Dim rVal As Boolean = AdminViewer.ShowData()

        Me.Hide()

        AdminViewer.ShowScreen(parameters)

        Me.Timer1.Start()

        Return True


    End Function

    Private Sub frmMainAdminViewer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        ' Settings are filled at most once, so the SystemName lookup below reads loaded values.
        If Me.FBBusiness.Settings.Filled = False Then
            Me.FBBusiness.Settings.Fill()
        End If

        ' The title changes only when SystemName is non-empty and differs from "JalneVan" ignoring
        ' case and outer spaces, so " jalnevan " keeps the default title.
        If String.IsNullOrEmpty(FBBusiness.Settings.GetPropertyValue("SystemName")) = False AndAlso FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper() <> "JalneVan".ToUpper() Then
            Me.Text = String.Format(My.Resources.CentralAdminTitle, FBBusiness.SystemName)
        End If

        ' Raised last, after settings are filled and the title is set, so handlers see the
        ' finished state.
        RaiseEvent ViewerLoaded()
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Stopping on the first tick makes each Start produce exactly one delayed BringToFront.
        Me.Timer1.Stop()
        Me.BringToFront()
    End Sub

    Private Sub frmMainAdminViewer_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Me.TopMost = True
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        ' DoEvents lets pending paint and activation messages run while the form is still topmost.
        ' Clearing TopMost afterwards lets other windows cover it later.
        System.Windows.Forms.Application.DoEvents()
        Me.TopMost = False
    End Sub
End Class
End Namespace
