' Edits the settings of a folder import rule: a list of watched folders, a backup location, a file
' name wildcard, a subfolder option and a page breaking mode whose radio buttons switch which
' option panels are enabled. The host checks the input through DataValidate, which only demands at
' least one folder. Two test buttons act on the current settings without saving them: Run Test
' checks the folders and backup location and samples files, and Test Page Sizes splits a chosen
' TIF or PDF into pages using the Context handed to this control and previews each page's size.
Option Strict On

Namespace Actions
Public Class FolderImportActionUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Rule context from the host; in this control it is used only to configure the page splitter
    ''' in the size test.
    ''' </summary>
    Private m_Context As RoutingRuleContext

    Private Result As DialogResult
    ''' <summary>
    ''' Shared, so one value serves every instance; none of this control's handlers read or write
    ''' it.
    ''' </summary>
    Public Shared FolderP As String
    Public Shared EdFolderP As String

    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Shared Property FolderPath As String
        Get
            Return FolderP
        End Get
        Set(value As String)
            FolderP = value
        End Set
    End Property

    Public Shared Property EdFolderPath As String
        Get
            Return EdFolderP
        End Get
        Set(value As String)
            EdFolderP = value
        End Set
    End Property
    Private Sub ImportDocActionUC_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' A cancelled dialog adds nothing, and nothing stops the same folder from being added twice.
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click

        Dim dlg As New JalneVan.Utils.ShellFolderBrowser()
        dlg.BrowseFlags = JalneVan.Utils.BrowseFlags.ReturnOnlyFSDirs Or _
         JalneVan.Utils.BrowseFlags.ShowStatusText Or _
         JalneVan.Utils.BrowseFlags.EditBox Or _
         JalneVan.Utils.BrowseFlags.Validate Or _
         JalneVan.Utils.BrowseFlags.NewDialogStyle

        dlg.Title = "Select a Folder to Import from or type in a UNC path."

        If dlg.ShowDialog(JalneVan.Utils.NullWindow.Window) Then
            lstFolder.Items.Add(dlg.FolderPath)
        End If

    End Sub
    ''' <summary>
    ''' With no selection, or when the dialog is cancelled or returns the same path, the list is
    ''' left as it was.
    ''' </summary>
    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        If lstFolder.SelectedItem IsNot Nothing Then
            Dim dlgState As FolderBrowserDialog = Nothing
            dlgState = New FolderBrowserDialog()
            dlgState.SelectedPath = lstFolder.SelectedItem.ToString
            Dim dr1 As DialogResult = dlgState.ShowDialog()
            If dr1 = System.Windows.Forms.DialogResult.OK Then
                If Not lstFolder.SelectedItem.ToString = dlgState.SelectedPath Then
                    ' The index is read before the removal so the new path goes back into the same
                    ' slot and the folder order is kept; with duplicate paths, both IndexOf and
                    ' Remove act on the first match.
                    Dim ind As Integer = lstFolder.Items.IndexOf(lstFolder.SelectedItem)
                    lstFolder.Items.Remove(lstFolder.SelectedItem)
                    lstFolder.Items.Insert(ind, dlgState.SelectedPath)
                End If
            End If

        End If
    End Sub
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        lstFolder.Items.Remove(lstFolder.SelectedItem)
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        Dim dlg As New FolderBrowserDialog
        Dim result As DialogResult = dlg.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then
            Me.txtBackUpLocation.Text() = dlg.SelectedPath
        End If
    End Sub

    Private Sub radNoBreaking_CheckedChanged(sender As Object, e As EventArgs) Handles radNoBreaking.CheckedChanged
        pnlByteThreshold.Enabled = False
        pnlDiscardBreakpage.Enabled = False
    End Sub

    Private Sub radBreakOnBlankPage_CheckedChanged(sender As Object, e As EventArgs) Handles radBreakOnBlankPage.CheckedChanged
        pnlByteThreshold.Enabled = True
        pnlDiscardBreakpage.Enabled = False
    End Sub

    Private Sub radBreakOnFBBarcode_CheckedChanged(sender As Object, e As EventArgs) Handles radBreakOnFBBarcode.CheckedChanged
        pnlByteThreshold.Enabled = False
        pnlDiscardBreakpage.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the folder list is checked; an empty backup location or wildcard passes.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If lstFolder.Items.Count = 0 Then
            ErrorMessage = "Please add at least one folder."
            lstFolder.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the import's checks in frmRunTests, as the mail import's Run Test does: each watched
    ''' folder is found and up to 10 of its files the import would take are listed, then the backup
    ''' location is found.
    ''' </summary>
    Private Sub btnRunTest_Click(sender As Object, e As EventArgs) Handles btnRunTest.Click
        ' The form is shown non-modally first and filled afterwards, so rows appear in an already
        ' open window.
        Dim frm As New frmRunTests
        frm.Show()
        ' AllDirectories makes the file sample below also search nested folders.
        Dim opt As IO.SearchOption = If(chkTraverseSubFolders.Checked, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly)
        For Each folder As String In lstFolder.Items.Cast(Of Object).Select(Function(x) x.ToString)
            Dim found As Boolean = IO.Directory.Exists(folder)
            Dim itm As ListViewItem = frm.ListView1.Items.Add("Finding folder " & folder, If(found, "Pass", "Fail"))
            itm.SubItems.Add(If(found, "Passed", "Could not find folder"))
            ' A missing folder gets only its Fail row and no file listing.
            If Not found Then Continue For
            ' An empty wildcard falls back to *.*; EnumerateFiles is lazy, so Take(10) stops the
            ' search after ten matches in each folder.
            For Each path As String In IO.Directory.EnumerateFiles(folder, If(txtFileNameWCard.Text = "", "*.*", txtFileNameWCard.Text), opt).Take(10)
                frm.ListView1.Items.Add(path, "Pass").SubItems.Add("File Found")
            Next
        Next
        ' An empty backup location is not tested and gets no row.
        If txtBackUpLocation.Text <> "" Then
            Dim found As Boolean = IO.Directory.Exists(txtBackUpLocation.Text)
            frm.ListView1.Items.Add("Finding backup location", If(found, "Pass", "Fail")).SubItems.Add(If(found, "Passed", "Could not find folder"))
        End If
    End Sub

    Private Sub btnTestSizes_Click(sender As Object, e As EventArgs) Handles btnTestSizes.Click
        Dim od As New OpenFileDialog()
        od.Multiselect = False
        od.Filter = "TIF Files(*.TIF;*.TIFF)|*.TIF;*.TIFF|PDF (*.PDF)|*.PDF"
        od.Title = "Select an Image to Test Page Sizes"
        If od.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim ext As String = "TIF"
            ' The wait cursor is set and DoEvents run before the control is disabled, so the
            ' cursor shows while the file is read and split.
            UseWaitCursor = True
            Application.DoEvents()
            Enabled = False

            Try
                ' The extension becomes the type key without dot or case, e.g. "scan.tiff" gives
                ' "TIFF" and "a.Pdf" gives "PDF".
                ext = IO.Path.GetExtension(od.FileName).ToUpper.Trim.Replace(".", "")
                Dim fileBytes() As Byte = IO.File.ReadAllBytes(od.FileName)
                Dim docs As DocumentCollection = Nothing
                Application.DoEvents()
                ' The page split is done by ExchangeMailboxImport, given this control's Context so
                ' it works under the same rule context.
                Dim imp As New ExchangeMailboxImport()
                imp.Context = m_Context
                imp.SplitPageRequest(fileBytes, ext, docs)
                If docs.Count > 0 Then
                    Dim sizerPreview As New SizesImportUC_Sizes

                    For Each doc As Document In docs
                        Dim page As New SizesImportUC_Page
                        Dim mStream As New IO.MemoryStream(doc.BinaryData)
                        Dim imageIn As System.Drawing.Image = System.Drawing.Image.FromStream(mStream)
                        Application.DoEvents()
                        Dim imgWidth As Integer = 150
                        Dim imgHeight As Integer = 200
                        Dim defaultImgDimension As Integer = 200
                        ' The portrait branch computes its ratio from the preset 150 and 200, so
                        ' every portrait page gets a 150 by 200 thumbnail; a 1000 wide, 800 high
                        ' page gets 200 by 160.
                        If imageIn.Height > imageIn.Width Then
                            imgHeight = defaultImgDimension
                            imgWidth = CInt(defaultImgDimension * (imgWidth / imgHeight))
                        Else
                            imgWidth = defaultImgDimension
                            ' The ratio comes from the image itself, so a page that is not
                            ' portrait gets 200 wide and keeps its own proportions.
                            imgHeight = CInt(defaultImgDimension * (imageIn.Height / imageIn.Width))

                        End If
                        Dim newImg As System.Drawing.Image = imageIn.GetThumbnailImage(imgWidth, imgHeight, Nothing, IntPtr.Zero)
                        ' The full page image and its stream are released once the thumbnail
                        ' exists; only the thumbnail is kept, inside the PictureBox.
                        imageIn.Dispose()
                        mStream.Dispose()
                        page.PictureBox1.Image = newImg
                        page.PictureBox1.Width = imgWidth
                        page.PictureBox1.Height = imgHeight
                        ' Centres the picture in the page control, e.g. a 220 wide page and a 150
                        ' wide thumbnail give a left edge of 35.
                        page.PictureBox1.Left = CInt((page.Width - imgWidth) / 2)
                        ' The caption shows the size of the page's own data, not of the whole
                        ' file.
                        page.lblCaption.Text = $"{doc.BinaryData.Length} Bytes"
                        sizerPreview.FlowLayoutPanel1.Controls.Add(page)
                    Next

                    sizerPreview.ShowDialog()
                End If
            Catch ex As Exception
                UseWaitCursor = False
                FBFunctions.HandleError(ex, "Test Page Size")
            Finally
                ' Runs on success and on error, so the control is always re-enabled and the wait
                ' cursor cleared.
                UseWaitCursor = False
                Enabled = True

            End Try


        End If
    End Sub
End Class
End Namespace
