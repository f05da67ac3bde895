' A window that hosts the Scanning1 control, shows its data and closes once that control reports a
' saved batch. When AutoPosition is on, the window's position, size and state are read from the
' current user's registry on Load and written back on FormClosing. Load also fills the settings if
' needed and may put the system name in the title. Once shown, the window is briefly forced on
' top, and after ShowData a timer brings it to the front once more.
Imports System.Windows.Forms
Imports JalneVan.Core.Business
Imports JalneVan.Core.DataObjects
Imports System.ComponentModel
Imports JalneVan.Interfaces.Viewers
Imports Microsoft.Win32

Namespace Viewers.Forms
Public Class frmScanViewer

    ''' <summary>
    ''' Defaults to True, so saving and restoring the position apply unless this is turned off
    ''' before Load runs.
    ''' </summary>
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
    ''' Returns True once the control's data is shown, the form is visible and the timer has
    ''' started; an exception in any of these steps shows an error message and returns False.
    ''' </summary>
    Public Function ShowData() As Boolean

        Try
            Me.Scanning1.ShowData()
            Me.Show()
            Timer1.Start()
            Return True
        Catch ex As Exception
            MessageBox.Show(String.Format(My.Resources.Resources.Scanning_Viewer_String27, ex.Message), My.Resources.Resources.Scanning_Viewer_String28, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first makes each ShowData call bring the window forward only once.
        Timer1.Stop()
        Me.BringToFront()
    End Sub
    Private Sub Scanning1_BatchSaved(ByVal Documents As DocumentCollection) Handles Scanning1.FB_BatchSaved
        ' Closing raises FormClosing, so the window position is saved here too.
        Me.Close()
    End Sub
    Private Sub frmScanViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If m_AutoPosition = True Then
            ' Top and Left are skipped while minimized, and size is stored only in the Normal
            ' state, so a maximized size never replaces the restore size.
            If Me.WindowState <> FormWindowState.Minimized Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Top", Me.Top.ToString())
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Left", Me.Left.ToString())
            End If
            If Me.WindowState = FormWindowState.Normal Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Width", Me.Width.ToString())
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Height", Me.Height.ToString())
            End If
            ' Stored as the enum's integer: 0 for Normal, 1 for Minimized, 2 for Maximized.
            Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewState", CType(Me.WindowState, Integer).ToString())
        End If
    End Sub

    Private Sub frmScanViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        If m_AutoPosition = True Then
            Dim sPos As String
            ' The "X" default is not numeric, so a missing value leaves Top unchanged.
            sPos = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Top", "X")
            If IsNumeric(sPos) = True Then
                Me.Top = CType(sPos, Integer)
            End If
            sPos = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Left", "X")
            If IsNumeric(sPos) = True Then
                ' Only Left is checked with IsCoordinateVisible before it is applied; Top is not
                ' checked.
                If JalneVan.FBFunctions.IsCoordinateVisible(CType(sPos, Integer)) = True Then
                    Me.Left = CType(sPos, Integer)
                End If
            End If

            sPos = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewState", "0")
            ' A missing state defaults to "0" and takes this branch, where missing sizes are
            ' ignored. A stored "2" maximizes without restoring the size, and a stored "1" changes
            ' nothing.
            If IsNumeric(sPos) = True AndAlso CType(sPos, Double) = 0 Then
                sPos = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Width", "X")
                If IsNumeric(sPos) = True Then
                    Me.Width = CType(sPos, Integer)
                End If
                sPos = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ScanViewer", "LastViewPos-Height", "X")
                If IsNumeric(sPos) = True Then
                    Me.Height = CType(sPos, Integer)
                End If
            ElseIf IsNumeric(sPos) = True AndAlso CType(sPos, Double) = 2 Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

        ' Settings are filled once before SystemName is read.
        If Me.Scanning1.FBBusiness.Settings.Filled = False Then
            Me.Scanning1.FBBusiness.Settings.Fill()
        End If
        ' The title changes only for a non-empty system name that, trimmed and case-insensitively,
        ' is not "JalneVan".
        If Not String.IsNullOrEmpty(Me.Scanning1.FBBusiness.Settings.GetPropertyValue("SystemName")) AndAlso Not Me.Scanning1.FBBusiness.Settings.GetPropertyValue("SystemName").Trim().ToUpper() = "JalneVan".ToUpper() Then
            Me.Text = String.Format(My.Resources.Resources.Main_ScanViewer_String1, Me.Scanning1.FBBusiness.Settings.GetPropertyValue("SystemName"))
        End If
    End Sub
    Private Sub frmScanViewer_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'Force the form to show up on TOP of all windows
        Me.TopMost = True
        Me.BringToFront()
        ' Lets pending messages be handled while TopMost is set, so the window comes forward
        ' before TopMost is cleared and does not stay above other windows.
        Application.DoEvents()
        Me.TopMost = False
    End Sub
End Class
End Namespace
