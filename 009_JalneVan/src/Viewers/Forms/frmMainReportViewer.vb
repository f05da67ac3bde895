' Hosts a report viewer control that fills the form, and re-raises the viewer's log and plugin
' events as the form's own events. ShowData has the viewer load its data and then, unless
' StayHidden is set, shows the form modally or modelessly. When AutoPosition is on, closing the
' form saves its position, size and window state under the current user's registry key, and
' loading restores them. Loading also fills the business settings if needed and takes the window
' title from the SystemName setting.
Imports System.Windows.Forms
Imports Microsoft.Win32

Namespace Viewers.Forms
Public Class frmMainReportViewer

    ''' <summary>
    ''' Controls both saving on close and restoring on load, so turning it off leaves the registry
    ''' values as they are.
    ''' </summary>
    Public Property AutoPosition As Boolean = True
    ''' <summary>
    ''' When True, ShowData still loads the data but neither starts the timer nor shows the form.
    ''' </summary>
    Public Property StayHidden As Boolean = False
    Public Property StayModal As Boolean = False

    ''' <summary>
    ''' Created in the constructor and cast to Control, so the concrete viewer must be a Control for
    ''' docking and adding to work.
    ''' </summary>
    Public ReportViewer As Interfaces.Viewers.iReportViewer
    Public Sub New()
        Me.InitializeComponent()
        Me.ReportViewer = New ReportViewer
        Me.Controls.Add(Me.ReportViewer)
        CType(Me.ReportViewer, Control).Dock = DockStyle.Fill
        AddHandler ReportViewer.FB_LogEvent, AddressOf Me.FB_LogEvent_Int
        AddHandler ReportViewer.FB_RunPlugin, AddressOf RunPlugin
    End Sub

    Public Function ShowData() As Boolean
        ShowData = Me.ReportViewer.ShowData
        If StayHidden = False Then
            ' Started before ShowDialog because that call blocks until the form closes. The
            ' timer's single tick then brings the shown form to the front.
            Timer1.Start()
            If StayModal = True Then
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Stores the flag in StayModal, so later calls to the parameterless overload keep this modal
    ''' choice.
    ''' </summary>
    Public Function ShowData(ShowModal As Boolean) As Boolean
        Me.StayModal = ShowModal
        Return Me.ShowData()
    End Function


    Public Event FB_DocumentSave_Before(ByRef Document As Document, ByRef Cancel As Boolean)
    Public Event FB_DocumentSave_After(ByRef Document As Document)
    Public Event FB_DocumentSave_Error(ByRef Document As Document, ByRef Ex As Exception)
    Public Event FB_DocSelected(ByRef Document As Document)
    Public Event FB_ShowFilesComplete(ByRef FileViewer As Interfaces.Viewers.iFileViewer)
    Public Event FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
    Public Event FB_LogEvent(Message As String, Tick As Integer)

    Private Sub FileViewer1_DocSelected(ByRef Document As Document)
        RaiseEvent FB_DocSelected(Document)
    End Sub

    Private Sub frmMainReportViewer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposed once closed: disposing while it closes keeps Application.Run from returning.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Top is saved unless the form is minimized, and Left is always saved. Width and Height are
    ''' saved only in Normal state, so a maximized size never replaces the restored size. The state
    ''' is stored as the enum's integer: Normal 0, Minimized 1, Maximized 2.
    ''' </summary>
    Private Sub frmMainReportViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.AutoPosition Then
            If Me.WindowState <> FormWindowState.Minimized Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Top", Me.Top.ToString)
            End If
            Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Left", Me.Left.ToString)
            If Me.WindowState = FormWindowState.Normal Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Width", Me.Width.ToString)
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Height", Me.Height.ToString)
            End If
            Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewState", CType(Me.WindowState, Integer).ToString)
        End If
    End Sub

    Private Sub frmMainReportViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sTemp As String
        If Me.AutoPosition = True Then
            ' The default "X" fails IsNumeric, so a missing value keeps the designer position.
            sTemp = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Top", "X")
            If IsNumeric(sTemp) Then
                Me.Top = CInt(sTemp)
            End If
            sTemp = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Left", "X")
            ' Only Left is checked with IsCoordinateVisible; Top is applied whenever it is
            ' numeric.
            If IsNumeric(sTemp) AndAlso FBFunctions.IsCoordinateVisible(CInt(sTemp)) Then
                Me.Left = CInt(sTemp)
            End If
            ' The default "0" treats a missing state as Normal, so the stored size is applied. A
            ' stored 1 (minimized) applies neither the size nor maximizing, so the form opens at
            ' its designer size.
            sTemp = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewState", "0")
            If IsNumeric(sTemp) AndAlso CDbl(sTemp) = 0 Then
                sTemp = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Width", "X")
                If IsNumeric(sTemp) Then
                    Me.Width = CInt(sTemp)
                End If
                sTemp = Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\ReportViewer", "LastViewPos-Height", "X")
                If IsNumeric(sTemp) Then
                    Me.Height = CInt(sTemp)
                End If
            ElseIf IsNumeric(sTemp) AndAlso CDbl(sTemp) = 2 Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

        ' Settings are filled once, on demand, before SystemName is read below.
        If Me.ReportViewer.FBBusiness IsNot Nothing AndAlso Not Me.ReportViewer.FBBusiness.Settings.Filled Then
            Me.ReportViewer.FBBusiness.Settings.Fill()
        End If

        If Me.ReportViewer.FBBusiness IsNot Nothing Then
            If Not String.IsNullOrEmpty(Me.ReportViewer.FBBusiness.Settings.GetPropertyValue("SystemName")) Then
                ' The title changes only when SystemName differs from "JalneVan", ignoring case and
                ' surrounding spaces. The untrimmed value is what gets formatted.
                If Me.ReportViewer.FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper <> "JalneVan".ToUpper Then
                    Me.Text = String.Format(My.Resources.ReportViewer_Title, Me.ReportViewer.FBBusiness.Settings.GetPropertyValue("SystemName"))
                End If
            End If
        End If
    End Sub

    Private Sub ShowFilesComplete(FileViewer As Interfaces.Viewers.iFileViewer)
        RaiseEvent FB_ShowFilesComplete(FileViewer)
    End Sub

    Private Sub RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
        RaiseEvent FB_RunPlugin(PluginID, PluginType, FileID, DocumentID, RoutedID)
    End Sub

    ''' <summary>
    ''' Acts as a one-shot: the first tick stops the timer and raises the form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        Me.BringToFront()
    End Sub

    Private Sub FB_LogEvent_Int(Message As String, Tick As Integer)
        RaiseEvent FB_LogEvent(Message, Tick)
    End Sub

    ''' <summary>
    ''' TopMost is set, the queued messages are processed, and then TopMost is cleared. The form
    ''' comes above other windows without staying always on top.
    ''' </summary>
    Private Sub frmMainReportViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.TopMost = True
        Me.BringToFront()
        Application.DoEvents()
        Me.TopMost = False
    End Sub

    Private Sub frmMainReportViewer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
End Namespace
