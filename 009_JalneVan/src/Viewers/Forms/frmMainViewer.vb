' Hosts a FullViewer control that fills the form, passes its log, show-files-complete and plugin
' events on to the form's own subscribers, and keeps the window placement in the current user's
' registry. ShowData first asks the viewer to show its data, then, unless StayHidden is set, shows
' the form modally or modelessly and starts a timer that brings it to the front once. Load
' restores the saved size, position and state when AutoPosition is on, fills the business settings
' if needed, and may put SystemName in the title. Closing writes the placement back, saves
' document and file viewer settings, and with DisposeOnClose disposes the viewers and the form.
Imports System.ServiceModel
Imports JalneVan.Common.Classes
Imports JalneVan.Core.Models
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Viewers.Forms
Imports Microsoft.Win32
Namespace Viewers.Forms
Public Class frmMainViewer
    ''' <summary>
    ''' Read by both the load and closing handlers, so turning it off both skips restoring and skips
    ''' saving placement.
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
    ''' <summary>
    ''' When True, ShowData only refreshes the viewer and never shows the form or starts the timer.
    ''' </summary>
    Private m_StayHidden As Boolean = False
    Public Property StayHidden() As Boolean
        Get
            Return m_StayHidden
        End Get
        Set(value As Boolean)
            m_StayHidden = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses ShowDialog over Show in ShowData; the ShowData(Boolean) overload overwrites it, so
    ''' the choice sticks for later calls.
    ''' </summary>
    Private m_StayModal As Boolean = False
    Public Property StayModal() As Boolean
        Get
            Return m_StayModal
        End Get
        Set(value As Boolean)
            m_StayModal = value
        End Set
    End Property

    ''' <summary>
    ''' When False, the closing handler still saves viewer settings but disposes nothing itself.
    ''' </summary>
    Private m_DisposeOnClose As Boolean = True
    ''' <summary>
    ''' if True will dispose document viewer and all its components one form is closed
    ''' </summary>
    Public Property DisposeOnClose() As Boolean
        Get
            Return m_DisposeOnClose
        End Get
        Set(value As Boolean)
            m_DisposeOnClose = value
        End Set
    End Property

    Public FullViewer As iFullViewer
    Public Sub New()
        InitializeComponent()
        FullViewer = New FullViewer
        Me.Controls.Add(FullViewer)
        ' The field is typed as the iFullViewer interface, so it is cast to Control to set Dock.
        CType(FullViewer, Control).Dock = DockStyle.Fill
        AddHandler FullViewer.FB_LogEvent, AddressOf FB_LogEvent_Int
        AddHandler FullViewer.FB_ShowFilesComplete, AddressOf ShowFilesComplete
        AddHandler FullViewer.FB_RunPlugin, AddressOf RunPlugin
    End Sub

    ''' <summary>
    ''' Always returns True. The timer starts before the form is shown, so its first tick raises the
    ''' window after it has appeared.
    ''' </summary>
    Public Function ShowData() As Boolean
        FullViewer.ShowData()
        If Not m_StayHidden Then
            Timer1.Start()
            If m_StayModal Then
                ' ShowDialog blocks until the form closes, so with DisposeOnClose the form is
                ' already disposed when this call returns.
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        End If
        Return True
    End Function

    Public Function ShowData(ShowModal As Boolean) As Boolean
        m_StayModal = ShowModal
        Return ShowData()
    End Function

    ''' <summary>
    ''' Arguments are ByRef so handlers can replace the document or set Cancel and the raiser sees
    ''' the change.
    ''' </summary>
    Public Event FB_DocumentSave_Before(ByRef Document As Document, ByRef Cancel As Boolean)
    Public Event FB_DocumentSave_After(ByRef Document As Document)
    Public Event FB_DocumentSave_Error(ByRef Document As Document, ByRef Ex As Exception)
    Public Event FB_DocSelected(ByRef Document As Document)
    Private Sub FileViewer1_DocSelected(ByRef Document As Document)
        RaiseEvent FB_DocSelected(Document)
    End Sub
    
    Public Event FB_ShowFilesComplete(FileViewer As iFileViewer)
    Public Event FB_RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
    Public Event FB_LogEvent(Message As String, Tick As Integer)

    Private Sub frmMainViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If m_AutoPosition Then
            ' The state is stored as its integer value, e.g. Maximized as "2", and is written even
            ' when minimized.
            Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewState", CInt(Me.WindowState).ToString)
            ' Coordinates are skipped when minimized so the last normal or maximized placement is
            ' kept.
            If Me.WindowState <> FormWindowState.Minimized Then
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Top", Me.Top.ToString)
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Left", Me.Left.ToString)
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Width", Me.Width.ToString)
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Height", Me.Height.ToString)
            End If
        End If
        Dim tmpJD As DocumentViewer
        tmpJD = FullViewer.DocumentViewer
        If tmpJD IsNot Nothing Then
            ' The open line item is closed before the viewer settings are saved.
            tmpJD.CloseLineItem()
            tmpJD.SaveDocViewerSetting()
            If m_DisposeOnClose Then
                tmpJD.Dispose()
                tmpJD = Nothing
            End If
        End If
        Dim tmpFV As FileViewer
        tmpFV = FullViewer.FileViewer
        If tmpFV IsNot Nothing Then
            tmpFV.SaveFileViewerSetting()
            If m_DisposeOnClose Then
                tmpFV.Dispose()
                tmpFV = Nothing
            End If
        End If
        If m_DisposeOnClose AndAlso FullViewer IsNot Nothing Then
            FullViewer = Nothing
        End If
        If m_DisposeOnClose Then
            Me.Dispose()
        End If
    End Sub

    Private Sub frmMainViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If m_AutoPosition Then
            Dim tmp As String
            ' GetValue returns the current WindowState when the value is missing and Nothing when
            ' the key is missing; IsNumeric rejects Nothing, so nothing is restored then.
            tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewState", Me.WindowState)
            If IsNumeric(tmp) Then
                ' A saved Minimized state skips all restoring, so the form opens at its designer
                ' placement.
                If tmp <> FormWindowState.Minimized Then
                    tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Width", Me.Width)
                    If IsNumeric(tmp) Then Me.Width = CInt(tmp)
                    tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Height", Me.Height)
                    If IsNumeric(tmp) Then Me.Height = CInt(tmp)
                    tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Top", Me.Top)
                    If IsNumeric(tmp) Then Me.Top = CInt(tmp)
                    tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewPos-Left", Me.Left)
                    If IsNumeric(tmp) Then
                        ' Only Left is checked for visibility with IsCoordinateVisible; Top is
                        ' applied as stored.
                        If FBFunctions.IsCoordinateVisible(CInt(tmp)) Then
                            Me.Left = CInt(tmp)
                        End If
                    End If
                    tmp = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "LastViewState", Me.WindowState)
                    ' The state is applied after the bounds, so a saved Maximized window has the
                    ' saved size to restore to.
                    Me.WindowState = CInt(tmp)
                End If
            End If
        End If
        If FullViewer.FBBusiness IsNot Nothing Then
            ' Settings are filled once here so the SystemName lookup below has data.
            If Not FullViewer.FBBusiness.Settings.Filled Then
                FullViewer.FBBusiness.Settings.Fill()
            End If
        End If
        ' The title changes only for a non-empty SystemName that differs from "JalneVan", ignoring
        ' case and surrounding spaces.
        If FullViewer.FBBusiness IsNot Nothing AndAlso String.IsNullOrEmpty(FullViewer.FBBusiness.Settings.GetPropertyValue("SystemName")) = False AndAlso FullViewer.FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper <> "JalneVan".ToUpper Then
            Me.Text = String.Format(My.Resources.Main_DocumentViewer_String1, FullViewer.FBBusiness.Settings.GetPropertyValue("SystemName"))
        End If
    End Sub

    Private Sub ShowFilesComplete(FileViewer As iFileViewer)
        RaiseEvent FB_ShowFilesComplete(FileViewer)
    End Sub

    Private Sub RunPlugin(PluginID As Long, PluginType As FBEnumerations.Plugins.PluginType, FileID As Long, DocumentID As Long, RoutedID As Long)
        RaiseEvent FB_RunPlugin(PluginID, PluginType, FileID, DocumentID, RoutedID)
    End Sub

    ''' <summary>
    ''' Stops on its first tick, making the bring-to-front a one-time action for each ShowData.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.BringToFront()
    End Sub
    Private Sub FB_LogEvent_Int(Message As String, Tick As Integer)
        RaiseEvent FB_LogEvent(Message, Tick)
    End Sub

    Private Sub frmMainViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Briefly making the form topmost lifts it above other windows; DoEvents lets that take
        ' effect before TopMost is cleared, so the form does not stay pinned on top.
        Me.TopMost = True 'Bring to front
        Me.BringToFront()
        Application.DoEvents()
        Me.TopMost = False
    End Sub
End Class
End Namespace
