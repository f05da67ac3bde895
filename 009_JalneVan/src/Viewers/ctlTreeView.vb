Imports Microsoft.Win32

Namespace Viewers

    ''' <summary>
    ''' Settings page for the file tree (FileViewer): the File-* values FileViewer.GetSettings reads
    ''' from the viewer's registry key.
    ''' </summary>
    Public Class ctlTreeView
        Inherits UserControl
        Implements Interfaces.Viewers.iViewerSettings

        ''' <summary>
        ''' Full registry path including the hive, the form that Registry.GetValue and
        ''' Registry.SetValue take; GetSettings and SaveSettings both read and write every option
        ''' under this one key.
        ''' </summary>
        Private Const ViewerKey As String = "HKEY_CURRENT_USER\Software\JalneVan\Viewer"
        ' Registry value, caption, default.
        Private Shared ReadOnly Options As String(,) = {
            {"File-DownloadAllPages", "Download all pages when a file is opened", "0"},
            {"File-AutoExpandFile", "Expand the file when it is selected", "0"},
            {"File-AutoExpandAll", "Expand all separators and dividers", "0"},
            {"File-ShowAllSepDiv", "Show all separators and dividers", "0"},
            {"File-ShowFirstDoc", "Show the first document of the file", "1"},
            {"File-PreserveDocName", "Keep document names on import", "0"},
            {"File-Barcodes", "Detect barcodes on scanned pages", "0"}}
        ''' <summary>
        ''' Holds the check boxes in the same order as the rows of Options, so box i always pairs
        ''' with row i; GetSettings and SaveSettings depend on that pairing when they index both.
        ''' </summary>
        Private m_Boxes As New List(Of CheckBox)

        Public Sub New()
            ' Adds one check box per row of Options, stacked 26 pixels apart: row 0 sits at y = 10
            ' and row 6 at y = 166.
            For i As Integer = 0 To Options.GetLength(0) - 1
                Dim chk As New CheckBox
                chk.Text = Options(i, 1)
                chk.SetBounds(10, 10 + i * 26, 360, 22)
                m_Boxes.Add(chk)
                Me.Controls.Add(chk)
            Next
            ' The height adds 20 pixels to the rows' space, so the seven rows give 20 + 7 × 26 =
            ' 202.
            Me.Size = New Size(380, 20 + Options.GetLength(0) * 26)
        End Sub

        Public ReadOnly Property Category As String Implements Interfaces.Viewers.iViewerSettings.Category
            Get
                Return "File Settings"
            End Get
        End Property

        Public ReadOnly Property PluginName As String Implements Interfaces.Viewers.iViewerSettings.PluginName
            Get
                Return "Tree View"
            End Get
        End Property

        Public ReadOnly Property Image As Bitmap Implements Interfaces.Viewers.iViewerSettings.Image
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Nothing is prepared from the viewer, because the page reads and writes only the
        ''' registry.
        ''' </summary>
        Public Sub Init(DocumentViewer As Interfaces.Viewers.iDocumentViewer) Implements Interfaces.Viewers.iViewerSettings.Init
        End Sub

        ''' <summary>
        ''' This page never grants a bypass, whatever the business object or group.
        ''' </summary>
        Public Function SecurityBypass(Business As Business.Standard, AppliedGroup As Group) As Boolean Implements Interfaces.Viewers.iViewerSettings.SecurityBypass
            Return False
        End Function

        Public Function GetSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.GetSettings
            For i As Integer = 0 To m_Boxes.Count - 1
                ' GetValue returns the row's default when the value name is missing, and Nothing
                ' when the key itself is missing.
                Dim Value As String = CStr(Registry.GetValue(ViewerKey, Options(i, 0), Options(i, 2)))
                ' Covers both a missing key and a value that is stored as an empty string, so
                ' either case falls back to the default.
                If String.IsNullOrEmpty(Value) Then Value = Options(i, 2)
                ' Only the exact text "1" checks the box; any other stored text, such as "true" or
                ' "2", leaves it clear.
                m_Boxes(i).Checked = (Value = "1")
            Next
            Return True
        End Function

        Public Function SaveSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.SaveSettings
            For i As Integer = 0 To m_Boxes.Count - 1
                ' Writes every option, checked or not, as the string "1" or "0"; SetValue creates
                ' the key when it does not yet exist.
                Registry.SetValue(ViewerKey, Options(i, 0), If(m_Boxes(i).Checked, "1", "0"))
            Next
            Return True
        End Function

        Public Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements Interfaces.Viewers.iViewerSettings.VerifySettings
            ' No combination of boxes is invalid, so ErrorMessage is left untouched.
            Return True
        End Function

    End Class

End Namespace
