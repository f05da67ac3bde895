' Stores three PDF conversion preferences (email, export and scan) in a per-user registry key and
' shows them as radio-button groups in a settings control exposed through iViewerSettings.
' GetSettings reads each registry value and checks the matching radio button. SaveSettings turns
' the checked buttons back into the codes "0", "1" or "2" and writes them to the same value names.
' The two methods share only the key path, the value names and the code mapping, so a change to
' one must be made in the other.
Imports JalneVan.Core.Models.Viewers
Imports JalneVan.Interfaces.Viewers

<Serializable>
Public Class ctlPDFExport
    Implements iViewerSettings
    ''' <summary>
    ''' Display category returned through the interface; set at construction with no setter.
    ''' </summary>
    Private m_Category As String = "Conversion Settings"
    ReadOnly Property Category As String Implements iViewerSettings.Category
        Get
            Return m_Category
        End Get
    End Property
    Public ReadOnly Property Image As System.Drawing.Bitmap Implements iViewerSettings.Image
        Get
            ' The icon comes from the designer's picture box, so replacing that image changes the
            ' plugin icon.
            Return PictureBox1.Image
        End Get
    End Property
    Sub Init(DocumentViewer As iDocumentViewer) Implements iViewerSettings.Init

    End Sub

    Private m_Name As String = "PDF Conversion"
    ReadOnly Property PluginName As String Implements iViewerSettings.PluginName
        Get
            Return m_Name
        End Get
    End Property

    Public Function GetSettings() As Boolean Implements iViewerSettings.GetSettings
        Dim Value As String = String.Empty

        Dim PDFEmail As String = String.Empty
        Dim PDFExport As String = String.Empty
        Dim ScanPDF As String = String.Empty

        ' The "0" default applies only when the value name is missing under an existing key; if
        ' the key itself is absent GetValue returns Nothing, and none of the comparisons below
        ' then match.
        PDFEmail = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFEmail", "0")
        PDFExport = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFExport", "0")
        ScanPDF = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFScan", "0")

        'Radio
        If (PDFEmail = "0") Then radEmailPDFNone.Checked = True Else If (PDFEmail = "1") Then radEmailPDFPrompt.Checked = True Else If (PDFEmail = "2") Then radEmailPDFAutomatic.Checked = True
        ' For example, a stored "2" checks radExportPDFAutomatic, while an unknown code such as
        ' "3" leaves the group as the designer set it.
        If (PDFExport = "0") Then radExportPDFNone.Checked = True Else If (PDFExport = "1") Then radExportPDFPrompt.Checked = True Else If (PDFExport = "2") Then radExportPDFAutomatic.Checked = True
        ' Scanning has only two codes, so a stored "2" matches nothing here.
        If (ScanPDF = "0") Then radScanToPDFNone.Checked = True Else If (ScanPDF = "1") Then radScanToPDFConvert.Checked = True
        Return True
    End Function

    Public Function SaveSettings() As Boolean Implements iViewerSettings.SaveSettings
        ' Starting at "0" means a group with no checked button is saved as its "None" code.
        Dim PDFEmail As String = "0"
        Dim PDFExport As String = "0"
        Dim ScanPDF As String = "0"
        If (radEmailPDFNone.Checked = True) Then PDFEmail = "0" Else If (radEmailPDFPrompt.Checked = True) Then PDFEmail = "1" Else If (radEmailPDFAutomatic.Checked = True) Then PDFEmail = "2"
        If (radExportPDFNone.Checked = True) Then PDFExport = "0" Else If (radExportPDFPrompt.Checked = True) Then PDFExport = "1" Else If (radExportPDFAutomatic.Checked = True) Then PDFExport = "2"
        If (radScanToPDFNone.Checked = True) Then ScanPDF = "0" Else If (radScanToPDFConvert.Checked = True) Then ScanPDF = "1"

        ' String arguments are written as string values, matching the string comparisons in
        ' GetSettings; SetValue creates the key if it does not exist.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFExport", PDFExport)
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFEmail", PDFEmail)
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "Doc-PDFScan", ScanPDF)
        Return True
    End Function

    Public Function SecurityBypass(Business As JalneVan.Business.Standard, AppliedGroup As JalneVan.Group) As Boolean Implements iViewerSettings.SecurityBypass
    End Function

    Public Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements iViewerSettings.VerifySettings
        ' Always accepts and leaves ErrorMessage unchanged.
        Return True
    End Function

End Class
