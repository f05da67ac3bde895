Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports JalneVan.Viewers
Imports Aspose.Words
Imports Aspose.Cells
Imports Aspose.Pdf.Generator

Namespace UI.Forms
Partial Public Class frmCombineTemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the template's matching values from the grid, first clearing the template list and
    ''' refilling it from m_MatchingValuesDynamic at the end. In keyword-only mode each row with a
    ''' keyword becomes a new "Keyword Only" value; otherwise the existing zonal values are matched
    ''' to rows by name, cloned and renumbered.
    ''' </summary>
    Private Sub SaveMatchingValues()
        CurrentTemplate.TemplateMap.MatchingValuesDynamic.Clear()

        ' The page count is the number of thumbnails, or 1 when none are loaded.
        If Not DocView1.lstThumbs.Items.Count = 0 Then
            CurrentTemplate.TemplateMap.Page = DocView1.lstThumbs.Items.Count
        Else
            CurrentTemplate.TemplateMap.Page = 1
        End If

        If radKeywordOnly.Checked Then
            Dim MV As MatchingValueDynamic
            m_MatchingValuesDynamic.Clear()
            ' The loop runs up to RowCount inclusive; row 0 is skipped, and for the last index or
            ' a deleted row the lookups yield Nothing and the checks below skip it.
            For posIndex As Integer =
                0 To ctlFieldSetupControl.tblFieldSetup.RowCount

                If posIndex = 0 Then Continue For

                Dim txtName As System.Windows.Forms.Control =
                    ctlFieldSetupControl.tblFieldSetup.
                    Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "0"))
                Dim txtMatchValue As System.Windows.Forms.Control =
                    ctlFieldSetupControl.tblFieldSetup.
                    Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "2"))

                Dim txtMatchPage As System.Windows.Forms.Control =
                    ctlFieldSetupControl.tblFieldSetup.
                    Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "3"))

                ' The type-name test keeps this to keyword cells.
                If Not txtMatchValue Is Nothing AndAlso
                                txtMatchValue.GetType.Name =
                                "ctlLookupTextBox" Then

                    ' The keyword cell is composite, so its inner box is found by a recursive
                    ' search that must give exactly one match.
                    Dim txtZone As Control() =
                        txtMatchValue.Controls.Find("txtMatchZone", True)

                    If Not txtZone Is Nothing AndAlso
                                    txtZone.Length = 1 Then
                        If Not txtZone(0).Text = String.Empty Then

                            MV = New MatchingValueDynamic
                            ' The ID comes from the values built so far in this pass, and the name
                            ' is "MZ" plus that ID, so names are handed out afresh on each save.
                            MV.KeywordID = GetNewKeywordID(m_MatchingValuesDynamic)
                            MV.Name = "MZ" & MV.KeywordID.ToString
                            MV.KeyWord = txtZone(0).Text
                            MV.ZoneType = "Keyword Only"
                            MV.PageRange = txtMatchPage.Text

                            m_MatchingValuesDynamic.Add(MV)
                        End If

                    End If
                End If

            Next

        Else
            ''Matching Value with Zone
            Dim tempmatchingvaluesdynamic As _
                    New List(Of MatchingValueDynamic)
            ' The previous values are copied so the live list can be emptied and rebuilt while the
            ' copy is walked.
            tempmatchingvaluesdynamic.AddRange(m_MatchingValuesDynamic)

            m_MatchingValuesDynamic.Clear()

            Dim doesFound As Boolean = False

            Dim MV As MatchingValueDynamic
            ' For each old value the rows are scanned for a name cell equal to its name; the first
            ' such row with a non-empty keyword is used, and Exit For ends that scan. Old values
            ' whose row was deleted or whose keyword was emptied are not carried over.
            For Each MV In tempmatchingvaluesdynamic

                For posIndex As Integer =
                0 To ctlFieldSetupControl.tblFieldSetup.RowCount

                    If posIndex = 0 Then Continue For

                    Dim txtName As System.Windows.Forms.Control =
                        ctlFieldSetupControl.tblFieldSetup.
                        Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "0"))

                    If Not txtName Is Nothing Then

                        Dim txtMatchValue As System.Windows.Forms.Control =
                            ctlFieldSetupControl.tblFieldSetup.
                            Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "2"))

                        Dim txtMatchPage As System.Windows.Forms.Control =
                            ctlFieldSetupControl.tblFieldSetup.
                            Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, posIndex.ToString, "3"))

                        If MV.Name = txtName.Text Then
                            If Not txtMatchValue Is Nothing AndAlso
                                txtMatchValue.GetType.Name =
                                "ctlLookupTextBox" Then

                                Dim txtZone As Control() =
                                    txtMatchValue.Controls.Find("txtMatchZone", True)

                                doesFound = False
                                If Not txtZone Is Nothing AndAlso
                                    txtZone.Length = 1 Then
                                    If Not txtZone(0).Text = String.Empty Then

                                        doesFound = True
                                        ' The clone is changed, not the old object in the copied
                                        ' list.
                                        MV = CType(MV.Clone, MatchingValueDynamic)
                                        MV.KeywordID = GetNewKeywordID(m_MatchingValuesDynamic)

                                        MV.Name = "MZ" & MV.KeywordID.ToString

                                        ' The name cell and the zone's Tag are set to the new
                                        ' name, so the next save can match this row again.
                                        txtName.Text = MV.Name
                                        MV.KeyWord = txtZone(0).Text
                                        MV.OCRZone.Tag = MV.Name
                                        MV.ZoneType = "Zonal Keyword"
                                        MV.PageRange = txtMatchPage.Text

                                        m_MatchingValuesDynamic.Add(MV)
                                        Exit For

                                    End If

                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' The viewer's annotations are cleared, then the OCR zone of each zonal value is added
            ' to the template document's annotations.
            DocView1.Document.Annotations.Clear()

            For Each MV In m_MatchingValuesDynamic

                If MV.ZoneType.ToUpper = "Zonal Keyword".ToUpper Then
                    CurrentTemplate.TemplateMap.Document.Annotations.Add(MV.OCRZone)
                End If
            Next

        End If

        ' AND selected stores True in MatchZoneLogic; OR stores False.
        If ctlFieldSetupControl.radAndOperation.Checked Then
            CurrentTemplate.TemplateMap.MatchZoneLogic = True
        Else
            CurrentTemplate.TemplateMap.MatchZoneLogic = False
        End If

        If radKeywordOnly.Checked Then
            CurrentTemplate.TemplateMap.MatchZoneKeyWordOnly = True
        Else
            CurrentTemplate.TemplateMap.MatchZoneKeyWordOnly = False
        End If
        CurrentTemplate.TemplateMap.MatchingValuesDynamic.AddRange(m_MatchingValuesDynamic)
    End Sub
    ''' <summary>
    ''' The viewer is given the document before the attempt; if ShowData throws, a message is shown
    ''' and False returned.
    ''' </summary>
    Private Function ShowDocument(ByVal Document As JalneVan.Document) As Boolean
        Me.DocView1.Document = Document
        Try
            DocView1.ShowData()
            Return True
        Catch ex As Exception
            MessageBox.Show("Could not show document", m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Imports the one file the user picks, converting PDF, Word or Excel to TIFF, loads it into
    ''' the template document, runs OCR, then resets page cells in mode 0 and focuses row 1's
    ''' keyword box.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        Dim FileNames() As String = Nothing
        Dim dlgOpenFiles As New System.Windows.Forms.OpenFileDialog
        With dlgOpenFiles
            .Filter =
                "TIF Files (*.tif)|*.tif|Supported Image Files (*.bmp;*.gif;*.jpg;*.jpeg;*.tif)|*.bmp;*.gif;*.jpg;*.jpeg;*.tif|All Files (*.*)|*.*"
            .FilterIndex = 1
            .Multiselect = False
            .ShowHelp = False
            .Title = "Select Document to Import"
        End With
        ' On cancel FileNames stays Nothing, and everything after the business lookup is skipped.
        If dlgOpenFiles.ShowDialog() = DialogResult.OK Then
            FileNames = dlgOpenFiles.FileNames
        End If


        If Not CurrentTemplate.Parent Is Nothing Then
            m_FBBBusiness = CurrentTemplate.FindParent(FBEnumerations.ObjectType.Business)

        End If
        If Not FileNames Is Nothing Then
            Dim FileName As String
            FileName = FileNames(0)

            ' ToUpper on both sides makes the extension test case-insensitive.
            If Path.GetExtension(FileName).ToUpper _
                    = ".PDF".ToUpper Then

                ' Each converter returns an empty string on failure, which ends the import with a
                ' message.
                FileName = ConvertPDFToTIFFDocument(FileName)
                If String.IsNullOrEmpty(FileName) Then
                    MessageBox.Show(
                            "Error while Converting PDF Document to TIFF",
                            m_AppTitle, MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                    Exit Sub
                End If

            ElseIf Path.GetExtension(FileName).ToUpper _
                    = ".DOC".ToUpper OrElse
                    Path.GetExtension(FileName).ToUpper =
                    ".DOCX".ToUpper Then

                FileName = ConvertWordToTIFFDocument(FileName)
                If String.IsNullOrEmpty(FileName) Then
                    MessageBox.Show(
                            "Error while Converting Word Document to TIFF",
                            m_AppTitle, MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                    Exit Sub
                End If

            ElseIf Path.GetExtension(FileName).ToUpper _
                    = ".XLS".ToUpper OrElse
                    Path.GetExtension(FileName).ToUpper =
                    ".XLSX".ToUpper Then

                FileName = ConvertExcelToTIFFDocument(FileName)
                If String.IsNullOrEmpty(FileName) Then
                    MessageBox.Show(
                            "Error while Converting Excel Document to TIFF",
                            m_AppTitle, MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' For other files the test is a substring check on the whole uppercase path rather
                ' than on its extension, so a path containing any of these fragments anywhere
                ' passes.
                If Not FileName.ToUpper.Contains(".TIF") AndAlso
                    Not FileName.ToUpper.Contains(".TIFF") _
                    AndAlso Not FileName.ToUpper.Contains(".BMP") _
                    AndAlso Not FileName.ToUpper.Contains(".GIF") _
                    AndAlso Not FileName.ToUpper.Contains(".JPG") _
                    AndAlso Not FileName.ToUpper.Contains(".JPEG") _
                    AndAlso Not FileName.ToUpper.Contains(".PDF") _
                    AndAlso
                    Not FileName.ToUpper.Contains(".DOC") _
                    AndAlso
                    Not FileName.ToUpper.Contains(".DOCX") _
                    AndAlso
                    Not FileName.ToUpper.Contains(".XLS") _
                    AndAlso
                    Not FileName.ToUpper.Contains(".XLSX") Then

                    MessageBox.Show(
                            "Invalid file format for Template Setup. Only PDF, Doc, XLS and Image formats are allowed.",
                            m_AppTitle, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
                    Exit Sub
                End If

            End If

            Dim tempTemplateDocument As JalneVan.Document

            ' If the template document already holds data, the file is loaded into that same
            ' object; otherwise a new Document is made, marked TIF and placed in the template map.
            If Not CurrentTemplate.TemplateMap.Document.BinaryData Is
                Nothing Then
                CurrentTemplate.TemplateMap.Document.LoadFromDisk(FileName, False)
                ShowStatusPanel(True, True)

                ' The progress bar has two steps, loading and OCR; the guards keep Value from
                ' passing Maximum.
                prgStatus.Minimum = 0
                prgStatus.Value = 0
                prgStatus.Maximum = 2
                If Not m_FBBBusiness Is Nothing Then
                    m_FBBBusiness.WireObject(CurrentTemplate.TemplateMap.
                                             Document)

                End If
                ShowStatus("Loading Document")
                If prgStatus.Value < prgStatus.Maximum Then prgStatus.Value += 1
                ShowDocument(CurrentTemplate.TemplateMap.Document)
                ResetKeywords()

                ShowStatus("Performing OCR on Document")
                If prgStatus.Value < prgStatus.Maximum Then prgStatus.Value += 1
                AddHandler FBFunctions.AutoOCRMessage, AddressOf ShowOCRProcessMessage
                ' OCR runs on the template document, which is then shown again and the viewer put
                ' into Indexing mode so words can be picked.
                FBFunctions.OCRDocument(CurrentTemplate.TemplateMap.Document, "ABBYY",
                                        True, True, True)

                ShowDocument(CurrentTemplate.TemplateMap.Document)

                SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
            Else
                tempTemplateDocument = New JalneVan.Document
                tempTemplateDocument.LoadFromDisk(FileName, False)

                ' The extension is set to "TIF" whatever type the source file was.
                tempTemplateDocument.Extension = "TIF"
                If Not m_FBBBusiness Is Nothing Then
                    m_FBBBusiness.WireObject(tempTemplateDocument)
                End If

                CurrentTemplate.TemplateMap.Document = tempTemplateDocument

                ShowStatusPanel(True, True)

                prgStatus.Minimum = 0
                prgStatus.Value = 0
                prgStatus.Maximum = 2
                ShowStatus("Loading Document")
                If prgStatus.Value < prgStatus.Maximum Then prgStatus.Value += 1
                ResetKeywords()

                ShowDocument(tempTemplateDocument)

                ShowStatus("Performing OCR on Document")
                If prgStatus.Value < prgStatus.Maximum Then prgStatus.Value += 1
                AddHandler FBFunctions.AutoOCRMessage, AddressOf ShowOCRProcessMessage
                FBFunctions.OCRDocument(CurrentTemplate.TemplateMap.Document, "ABBYY",
                                        True, True, True)
                ShowDocument(CurrentTemplate.TemplateMap.Document)
                SetViewMode(FBEnumerations.ViewModeEnum.Indexing)
            End If
            Try

                ' In mode 0 every row's page cell goes back to the first preset range; the loop
                ' runs to RowCount inclusive and skips indexes with no cell.
                If CurrentTemplateScreenMode = 0 Then
                    Dim NoOfRows As Integer = ctlFieldSetupControl.tblFieldSetup.RowCount
                    Dim pagenumb As System.Windows.Forms.Control
                    For index As Integer = 0 To NoOfRows

                        ''Add Current Page in page number default value
                        pagenumb = ctlFieldSetupControl.tblFieldSetup.
                        Controls(String.Format(ctlFieldSetupControl.RowColumnNameValue, index, "3"))
                        If Not pagenumb Is Nothing Then

                            CType(pagenumb, ComboBox).Text =
                                My.Resources.TemplateDesign_PageRangeValue1
                        End If

                    Next
                End If

                ''Focus Matching value
                Dim ctlCurrent As Control =
                    ctlFieldSetupControl.tblFieldSetup.
                    Controls(String.Format(ctlFieldSetupControl.
                    RowColumnNameValue, "1", "2"))

                ' If row 1 was deleted, ctlCurrent is Nothing and the exception is swallowed by
                ' the empty Catch, leaving focus where it was.
                Dim CNTRL As Control() =
                    ctlCurrent.Controls.Find("txtMatchZone", True)
                If CNTRL.Length = 1 Then
                    ctlCurrent = CNTRL(0)
                    ctlCurrent.Focus()
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub
    ''' <summary>
    ''' True when the OCR folder under Program Files\JalneVan exists; its contents are not checked.
    ''' </summary>
    Private Function IsOCRInstalled() As Boolean

        Const OCRDir As String = "OCR"

        Dim ProgramFiles_x64_OCRDirectory As String =
            System.Environment.
            GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\JalneVan\" & OCRDir

        Return Directory.Exists(ProgramFiles_x64_OCRDirectory)

    End Function
    ''' <summary>
    ''' Downloads the installer into the tempOCR folder, starts setup.exe from it and then ends the
    ''' whole process with code 0; if the start throws, a message is shown and the method returns
    ''' without exiting.
    ''' </summary>
    Private Sub RunOCRClickOnceInstall()
        Const tempDir As String = "tempOCR"
        Dim ProgramFilesOCRDirectory As String =
            System.Environment.
            GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\JalneVan\" & tempDir

        Dim dirPath As String = ProgramFilesOCRDirectory
        Dim exeinfo As FileInfo = DownloadOCRClickOnceInstaller(dirPath)
        Try
            Dim setupProcess As Process = Process.Start(dirPath & "\setup.exe")
        Catch
            MessageBox.Show("Could not download or start the OCR engine installer.",
                            m_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Environment.Exit(0)
    End Sub
    ''' <summary>
    ''' Deletes and recreates the folder, shows a small wait form, runs the download on the
    ''' background worker, pumps messages until it finishes, then closes the form and returns
    ''' setup.exe's FileInfo.
    ''' </summary>
    Private Function DownloadOCRClickOnceInstaller(ByVal tmpDirPath As String) As FileInfo

        If Directory.Exists(tmpDirPath) Then
            ' The recursive delete clears anything left from an earlier download.
            Directory.Delete(tmpDirPath, True)
        End If
        Directory.CreateDirectory(tmpDirPath)

        ocrDownloadMessage.AutoSize = True
        ocrDownloadMessage.BackColor = System.Drawing.SystemColors.Control
        ocrDownloadMessage.ForeColor = System.Drawing.SystemColors.ControlText
        ocrDownloadMessage.Location = New System.Drawing.Point(22, 20)
        ocrDownloadMessage.Name = "Label1"
        ocrDownloadMessage.AutoSize = True
        ocrDownloadMessage.TabIndex = 0
        ocrDownloadMessage.Text = "Downloading OCR Engine."
        ocrDownloadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ocrDownloadMessage.Visible = True

        ocrDownloadForm = New Form
        ocrDownloadForm.Size = New Size(200, 90)
        ocrDownloadForm.ControlBox = False
        ocrDownloadForm.Controls.Add(ocrDownloadMessage)
        ocrDownloadForm.Name = "Waiting form"
        ocrDownloadForm.Text = "OCR"
        ocrDownloadForm.ShowIcon = False
        ocrDownloadForm.TransparencyKey = Color.White
        ocrDownloadForm.StartPosition = FormStartPosition.CenterScreen
        ocrDownloadForm.Cursor = Cursors.WaitCursor

        ocrDownloadForm.Show()
        ocrDownloadForm.Refresh()
        ocrDownloadMessageTimer.Interval = 750
        ocrDownloadMessageTimer.Start()

        backgroundWorker.WorkerReportsProgress = False
        backgroundWorker.WorkerSupportsCancellation = False
        backgroundWorker.RunWorkerAsync()

        ' DoEvents keeps the wait form painting and the dot timer ticking while the worker
        ' downloads; the method returns only once DoWork has ended.
        While backgroundWorker.IsBusy
            Application.DoEvents()
        End While

        ' The FileInfo is built whether or not the download produced the file.
        Dim exeinfo As New FileInfo(String.Format("{0}\{1}", tmpDirPath, "setup.exe"))

        ocrDownloadForm.Close()
        ocrDownloadMessageTimer.Stop()

        Return exeinfo
    End Function

    ''' <summary>
    ''' Each tick adds a dot, first removing "..." when present, so the text cycles "Engine." to
    ''' "Engine.." to "Engine..." and back to "Engine.".
    ''' </summary>
    Private Sub ocrDownloadMessageTimer_Tick(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles ocrDownloadMessageTimer.Tick
        ocrDownloadMessage.Text = ocrDownloadMessage.Text.Replace("...", "")
        ocrDownloadMessage.Text &= "."
        ocrDownloadForm.Refresh()
    End Sub


    ''' <summary>
    ''' Runs on the worker thread and builds its own target folder, Program Files\JalneVan\tempOCR,
    ''' which must match the folder DownloadOCRClickOnceInstaller prepared.
    ''' </summary>
    Private Sub backgroundWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker.DoWork

        Dim file As String =
            "http://downloads.example/ocr/app/setup.exe"

        Dim fileName As String = "setup.exe"

        Dim tmpDirectory As String = System.Environment.GetFolderPath _
            (Environment.SpecialFolder.ProgramFiles) & "\JalneVan\" & "tempOCR"

        My.Computer.Network.DownloadFile(file, _
                                        String.Format("{0}\{1}", tmpDirectory, fileName))
    End Sub

    Private Sub ShowStatus(ByVal InText As String)
        ' Replicates in two locations
        Me.lblStatus.Text = InText
        Me.lblProgress.Text = InText
        ' Lets the labels repaint while long synchronous work runs on the UI thread.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Pulls the inner message out of nested exception text: after stripping known prefixes and
    ''' newlines, "Save failed ---&gt; Bad key: Exception of type X" keeps only the text between
    ''' "---&gt;" and ": Exception of type", giving "Bad key".
    ''' </summary>
    Private Function CleanUpError(ByVal InError As String) As String


        Dim startString As String = "--->"
        Dim endString1 As String = ": Exception of type"
        Dim endString2 As String = " at JalneVan."

        ' Try to remove extraneous error text
        If InError.Contains(startString) AndAlso
            (InError.Contains(endString1) _
                        Or InError.Contains(endString2)) Then
            InError = InError.Replace("JalneVan.FBException:", "")
            InError = InError.Replace("Error saving Data Object: ", "")
            InError = InError.Replace(ControlChars.NewLine, "")
            InError = InError.Substring(InError.IndexOf(startString) + Len(startString))
            If InError.Contains(endString1) Then
                InError = InError.Substring(0, InError.IndexOf(endString1))
            ElseIf InError.Contains(endString2) Then
                InError = InError.Substring(0, InError.IndexOf(endString2))
            End If
            ' Clean up any extra whitespace
            InError = FBFunctions.CleanText(InError)
            InError = InError.Trim()
        Else
            ' The error text is still rather descriptive, so just
            ' remove any beginning extra characters
            InError = InError.Trim()
            ' When there is no nested message, only one leading colon is dropped, so ": Bad value"
            ' becomes "Bad value".
            If InError.StartsWith(":") Then
                InError = InError.Substring(1)
            End If
            InError = InError.Trim()
            Debug.Print("")
        End If

        Return InError
    End Function
    Private Function CheckCancel() As Boolean

        ' Returns True exactly when btnCancel is disabled.
        If Not Me.btnCancel.Enabled Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Showing the panel disables the toolbar and split container; Cancel is only ever hidden here,
    ''' and OK is shown only when Cancel is not wanted.
    ''' </summary>
    Private Sub ShowStatusPanel(ByVal Show As Boolean, _
       ByVal ShowCancelButton As Boolean, _
       Optional ByVal ShowOKButton As Boolean = False)


        Me.DocViewToolBar.SuspendLayout()
        Try
            Me.DocViewToolBar.Enabled = Not Show
        Catch ex As Exception
            ' Getting null reference exception here
        End Try
        Me.DocViewToolBar.ResumeLayout()


        Me.SplitContainer1.Enabled = Not Show
        Me.pnlStatus.Visible = Show
        If Not ShowCancelButton Then Me.btnCancel.Visible = False
        If ShowOKButton AndAlso Not ShowCancelButton Then
            Me.btnOk.Visible = True
        End If

    End Sub
    Private Sub SetViewMode(ByVal ViewMode As FBEnumerations.ViewModeEnum)

        ' Only Indexing shows the hover tooltip; any mode other than Indexing or AnnotationEdit
        ' falls back to Zoom.
        Select Case ViewMode
            Case FBEnumerations.ViewModeEnum.Indexing
                DocView1.ViewMode = ViewMode
                TLHover.Show()

            Case FBEnumerations.ViewModeEnum.AnnotationEdit
                DocView1.ViewMode = ViewMode
                TLHover.Hide()

            Case Else
                DocView1.ViewMode = FBEnumerations.ViewModeEnum.Zoom
                TLHover.Hide()

        End Select

    End Sub
    ''' <summary>
    ''' Loads the registry settings: the scan-dialog flag with default "1", the PDF conversion
    ''' option from the project key with default "0", and the splitter distance, H in mode 1 and V
    ''' otherwise.
    ''' </summary>
    Private Sub SetVariables()

        ' Set the registry key for storing configuration data
        Me.m_RegKey = "HKEY_CURRENT_USER\Software\JalneVan\CaptureLite"

        ' Search for a business among the parents of this Template         
        If Not CurrentTemplate.Parent Is Nothing Then
            Me.m_FBBBusiness = CurrentTemplate.FindParent(FBEnumerations.ObjectType.Business)
        End If
        ' A template with no business among its parents takes its project's.
        If Me.m_FBBBusiness Is Nothing Then Me.m_FBBBusiness = CurrentProject.FindParent(FBEnumerations.ObjectType.Business)
        Me.m_AppTitle =
            String.Format(My.Resources.CentralAdminTitle,
            Me.m_FBBBusiness.SystemName)

        Dim strTemp As String

        ' Get the scan dialog setting
        strTemp = CStr(Registry.GetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString, "ScanDialog", "1"))
        ' Registry.GetValue returns Nothing when the key itself is missing, and the default only
        ' when the key exists but lacks the value, so both cases fall back here.
        If String.IsNullOrEmpty(strTemp) Then
            strTemp = "1"
        End If
        Me.m_ScanWithDialog = strTemp = "1"
        Me.mnuScanWithDialog.Checked = Me.m_ScanWithDialog

        ' Get the PDF to TIFF conversion option
        Try

            strTemp = CStr(Registry.GetValue(Me.m_RegKey_Project,
                                         "PDFToTIFFConversion", "0"))
            If String.IsNullOrEmpty(strTemp) Then
                strTemp = "0"
            End If
            Me.m_OptionPDFToTiffConvert = strTemp = "1"
        Catch ex As Exception

        End Try

        Dim intTemp As Integer = 0
        If CurrentTemplateScreenMode = 1 Then
            ' Get previous splitter location
            Try
                intTemp = CInt(Registry.GetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString & "\SplitterDistance",
                                      "HSplitterDistance", "0"))
                ' Zero means nothing was saved, so the designer's splitter distance stays.
                If intTemp <> 0 Then
                    Me.SplitContainer1.SplitterDistance = intTemp
                End If
            Catch ex As Exception
                ' Ignore errors here   
            End Try
        Else
            ' Get previous splitter location
            Try
                intTemp = CInt(Registry.GetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString & "\SplitterDistance",
                                      "VSplitterDistance", "0"))
                If intTemp <> 0 Then
                    Me.SplitContainer1.SplitterDistance = intTemp
                End If

            Catch ex As Exception
                ' Ignore errors here
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Writes back the scan flag and this mode's splitter distance; the PDF option is not written,
    ''' and any error is ignored.
    ''' </summary>
    Private Sub SaveVariables()

        Try
            ' Save the settings to the registry
            Registry.SetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString,
                              "ScanDialog", IIf(Me.m_ScanWithDialog, "1", "0"))

            If CurrentTemplateScreenMode = 1 Then
                Registry.SetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString & "\SplitterDistance",
                                  "HSplitterDistance", Me.SplitContainer1.SplitterDistance)
            Else
                Registry.SetValue(Me.m_RegKey & "\" & FBEnumerations.TemplateFolderPath.ZonalOCRTemplate.ToString & "\SplitterDistance",
                                 "VSplitterDistance", Me.SplitContainer1.SplitterDistance)

            End If

        Catch ex As Exception
            ' Ignore errors here
        End Try
    End Sub
    ''' <summary>
    ''' Puts the first line of the picked words into the current row's keyword box, sets that row's
    ''' page range from ZonePage, then adds a row and focuses it so the next pick fills the next
    ''' row; nothing changes when the pick has no words.
    ''' </summary>
    Private Sub WordSelectionMatchingValues(ByVal SelectedWords As List(Of Word))

        Dim lines As List(Of String) = GetLines(SelectedWords)

        If lines.Count > 0 Then
            ctlFieldSetupControl.CurrentControl.Text = lines(0) '' Add first line in matching value (Keyword) textbox 
        Else
            ''No words return in selection area
            Exit Sub
        End If

        Dim txtValueCurrent As Control =
            ctlFieldSetupControl.tblFieldSetup.
            Controls(String.Format(ctlFieldSetupControl.
            RowColumnNameValue, ctlFieldSetupControl.CurrentRowIndex, "3"))

        If Not txtValueCurrent Is Nothing Then

            ' A zone past page 1 gets the third preset range; otherwise the first.
            If ZonePage > 1 Then
                txtValueCurrent.Text =
                    My.Resources.
                        TemplateDesign_PageRangeValue3
            Else
                txtValueCurrent.Text =
                    My.Resources.
                    TemplateDesign_PageRangeValue1
            End If

        End If
        ctlFieldSetupControl.AddNewRow()

        ctlFieldSetupControl.CurrentControl.Focus()

    End Sub

    ''' <summary>
    ''' Fills only the keyword box; no page range is set and no row is added.
    ''' </summary>
    Private Sub WordSelectionValueType(ByVal SelectedWords As List(Of Word))

        Dim lines As List(Of String) = GetLines(SelectedWords)

        If lines.Count > 0 Then
            ctlFieldSetupControl.CurrentControl.Text = lines(0) '' Add first line in matching value (Keyword) textbox 
        Else
            ''No words return in selection area

            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Groups words into lines in input order by comparing bottoms: with a previous bottom of 100,
    ''' a word ending at 107 joins the line and one ending at 109 starts a new one. A word that sits
    ''' higher never starts a line.
    ''' </summary>
    Private Function GetLines(ByVal Words As List(Of Word)) As List(Of String)

        Dim lines As New List(Of String)

        Dim PreviousRowTop As Integer = -1
        Dim PreviousRowBottom As Integer = -1

        Dim sb As New StringBuilder

        ' Assign word to line based on its top, bottom and top of previous word
        For Each w As Word In Words
            Dim LineBottom As Integer = w.Top + w.Height
            ' If word top is more than 8 pixels below the previous word bottom, then
            ' it is assumed to be the start of a new line
            If PreviousRowTop = -1 And PreviousRowBottom = -1 OrElse
                Not LineBottom > PreviousRowBottom + 8 Then
                ' Existing row
                sb.Append(" " + w.buv)

            Else
                ' New row - Save off the current line and start a new one

                If Not String.IsNullOrEmpty(sb.ToString) Then lines.Add(sb.ToString.Trim())

                sb = New StringBuilder
                sb.Append(w.buv)
            End If
            ' Track the top and bottom of the
            ' line currently being constructed
            PreviousRowTop = w.Top
            PreviousRowBottom = w.Top + w.Height
        Next

        ' Finish the construction of the final line
        If Not String.IsNullOrEmpty(sb.ToString) Then lines.Add(sb.ToString.Trim)

        Return lines

    End Function
    ''' <summary>
    ''' Uses the same grouping as GetLines but returns every input word in its original order,
    ''' whichever line it falls on.
    ''' </summary>
    Private Function GetLinesWordCollection(ByVal Words As List(Of Word)) As List(Of Word)

        Dim tmpWordsIndexed As New List(Of Word)
        Dim lines As New List(Of String)
        Dim PreviousRowTop As Integer = -1
        Dim PreviousRowBottom As Integer = -1
        Dim TextOfIndividualLines As String = ""
        ' Assign word to line based on its top, bottom and top of previous word
        For Each w As Word In Words
            Dim LineBottom As Integer = w.Top + w.Height
            ' If word top is more than 8 pixels below the previous word bottom, then
            ' it is assumed to be the start of a new line
            If PreviousRowTop = -1 And PreviousRowBottom = -1 OrElse
                Not LineBottom > PreviousRowBottom + 8 Then
                ' Existing row
                TextOfIndividualLines += " " + w.buv
                tmpWordsIndexed.Add(w)
            Else
                ' New row - Save off the current line and start a new one
                If Not String.IsNullOrEmpty(TextOfIndividualLines) Then
                    lines.Add(TextOfIndividualLines.Trim())
                End If
                TextOfIndividualLines = w.buv
                tmpWordsIndexed.Add(w)
            End If
            ' Track the top and bottom of the
            ' line currently being constructed
            PreviousRowTop = w.Top
            PreviousRowBottom = w.Top + w.Height
        Next
        ' Finish the construction of the final line
        If Not String.IsNullOrEmpty(TextOfIndividualLines) Then
            lines.Add(TextOfIndividualLines.Trim())
        End If

        Return tmpWordsIndexed

    End Function
    ''' <summary>
    ''' Converts every page of the PDF at 300 DPI into a 1-bit CCITT4 TIFF in a temporary file and
    ''' returns its path, or an empty string on any exception; the cursor and status are restored on
    ''' both paths.
    ''' </summary>
    Private Function ConvertPDFToTIFFDocument(ByVal PDFPath As String) As String
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim converter As Aspose.Pdf.Facades.PdfConverter = Nothing
        Try
            ShowStatus("Loading PDF Document for Conversion")

            ' Set license for Aspose.PDF to allow processing large
            ' files without the evaluation message.
            Dim dataBytes As Byte() = My.Resources.Aspose_Total

            Dim asposeLicense As New Aspose.Pdf.License
            Dim licenseStream As New MemoryStream(dataBytes)
            asposeLicense.SetLicense(licenseStream)

            ' Get an Aspose.PDF converter
            converter = New Aspose.Pdf.Facades.PdfConverter
            ' set the Resolution of output image to 300 DPI
            ' without resolution specified image conversion does not complete
            ' and image file is not being saved
            converter.Resolution = New Aspose.Pdf.Devices.Resolution(300)

            ShowStatus("Converting PDF Document to TIFF")

            ' Bind the PDF document
            converter.BindPdf(PDFPath)

            ' Execute the conversion process
            converter.DoConvert()

            ' Setup Tiff Settings
            Dim tiffSettings As New Aspose.Pdf.Devices.TiffSettings
            tiffSettings.Depth = Aspose.Pdf.Devices.ColorDepth.Format1bpp
            tiffSettings.Compression = Aspose.Pdf.Devices.CompressionType.CCITT4
            Dim strConvertedFilePath As String = GetConvertedTempFileName("TIFF")
            ' Convert all pages
            converter.StartPage = 1
            ' Pages run from 1 to the PDF's PageCount.
            converter.EndPage = converter.PageCount
            ' Save as TIFF
            converter.SaveAsTIFF(strConvertedFilePath, tiffSettings, New WinAPIIndexBitmapConverter())
            'Close the PDF bound
            converter.Close()
            ShowStatus("")
            Me.Cursor = Cursors.Default
            Return strConvertedFilePath

        Catch ex As Exception
            If Not converter Is Nothing Then converter.Close()
            ShowStatus("")
            Me.Cursor = Cursors.Default
            Return String.Empty
        End Try

    End Function
End Class
End Namespace
