' Lets the user maintain a set of file extensions, stored as value names under the current user's
' registry key Software\JalneVan\OLETypes, as a viewer settings page. GetSettings fills the list
' box from the registry. The add, remove and reset buttons change only the list box. SaveSettings
' writes the list back and removes registry names that are no longer listed, so edits last only if
' SaveSettings runs after them. Names are upper-cased wherever they enter the list, so the
' Contains checks match.
Imports Microsoft.Win32
Imports JalneVan.Interfaces.Viewers

<Serializable()> Friend Class ctlOLETypes
    Implements iViewerSettings

    Private m_Category As String = "Document Settings"
    Private m_Name As String = "Supported Document Types"

    Public ReadOnly Property Category As String Implements iViewerSettings.Category
        Get
            Return m_Category
        End Get
    End Property

    Public ReadOnly Property PluginName As String Implements iViewerSettings.PluginName
        Get
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property Image As Bitmap Implements iViewerSettings.Image
        Get
            Return PictureBox1.Image
        End Get
    End Property

    Function GetSettings() As Boolean Implements iViewerSettings.GetSettings
        ' SetupOLE runs before the key is read.
        JalneVan.FBFunctions.SetupOLE()
        '
        'read in OLE Types
        '
        Dim OLEValues() As String
        lstOLE.Items.Clear()
        OLEValues = Nothing
        ' If the key is missing, OpenSubKey returns Nothing and GetValueNames throws; the empty
        ' Catch then leaves OLEValues as Nothing and the list empty.
        Try
            Using oleKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JalneVan\OLETypes")
                OLEValues = oleKey.GetValueNames
            End Using
        Catch ex As Exception

        End Try
        If OLEValues IsNot Nothing Then
            For Each strVal As String In OLEValues
                Dim strData As String
                strData = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\OLETypes", strVal, ""))
                ' A name whose data is empty is not shown. For example, pdf="1" is listed as PDF,
                ' but pdf="" is skipped.
                If strData <> "" Then
                    lstOLE.Items.Add(strVal.ToUpper())
                End If

            Next
        End If
        Return True
    End Function

    Public Function SaveSettings() As Boolean Implements iViewerSettings.SaveSettings
        Dim item As Object
        '
        'write OLE Types 
        '
        For Each item In lstOLE.Items
            Dim sItem As String = CStr(item)
            ' Blank or whitespace-only entries, which the add button can create, are not written.
            If sItem.Trim() <> "" Then
                ' Every kept extension is stored with data "1", so GetSettings will list it again.
                Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\OLETypes", sItem, "1")
            End If

        Next
        '
        'Remove any unwanted settings
        '
        Dim OLEValues() As String
        OLEValues = Nothing
        ' The key is reopened after the writes so the pruning pass sees both the old names and the
        ' newly saved ones.
        Using oleKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JalneVan\OLETypes")
            If oleKey IsNot Nothing Then OLEValues = oleKey.GetValueNames
        End Using
        If OLEValues Is Nothing Then Return True
        For Each strVal As String In OLEValues
            Dim strData As String = ""
            strData = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\OLETypes", strVal, ""))
            If strData <> "" Then
                ' Registry names are upper-cased before comparing, because the list holds only
                ' upper-case text. For example, a stored "doc" is kept when DOC is listed.
                If lstOLE.Items.Contains(strVal.ToUpper()) = False Then
                    Using writeKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\JalneVan\OLETypes", True)
                        ' The second argument False makes a name that is already gone no error.
                        writeKey.DeleteValue(strVal, False)
                    End Using
                End If
            End If
        Next
        Return True
    End Function

    Public Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements iViewerSettings.VerifySettings
        Return True
    End Function


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        '
        'Code to reset the OLE types to defaults
        '
        Dim al As ArrayList
        ' Only the list is replaced with the defaults from GetOLETypes; the registry keeps its old
        ' values until SaveSettings runs.
        If MessageBox.Show("Are you sure you want to reset your OLE types?", "Reset OLE Types", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            lstOLE.Items.Clear()
            al = JalneVan.FBFunctions.GetOLETypes
            For Each item In al
                lstOLE.Items.Add(CStr(item).ToUpper)
            Next
        End If
    End Sub

    Private Sub cmdOLEAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdOLEAdd.Click
        '
        'Add an extension support
        '
        Dim sOLE As String = InputBox("Enter an extension name for the OLE document type", "OLE Extension").ToUpper()
        If sOLE = "" Then Return
        If lstOLE.Items.Contains(sOLE) = True Then Return
        lstOLE.Items.Add(sOLE)
    End Sub

    Private Sub cmdOLERemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdOLERemove.Click
        '
        'Remove the extension support
        '
        If lstOLE.SelectedIndex = -1 Then Return
        lstOLE.Items.Remove(lstOLE.SelectedItem)
    End Sub

    ''' <summary>
    ''' With an empty body, the function returns False, the default for Boolean.
    ''' </summary>
    Public Function SecurityBypass(Business As JalneVan.Business.Standard, AppliedGroup As JalneVan.Group) As Boolean Implements iViewerSettings.SecurityBypass

    End Function

    Public Sub Init(DocumentViewer As iDocumentViewer) Implements iViewerSettings.Init

    End Sub

End Class
