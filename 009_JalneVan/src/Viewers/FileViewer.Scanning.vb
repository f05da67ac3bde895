' Runs the file viewer's scanning workflow plus its menu, timer, printing and master-sheet
' handlers. ScanPages checks locks, settles the separator and divider, can create a subdivider,
' and starts FBScanner. Each page then goes through PageScanned, which builds or replaces a
' Document, may route it by a DocID barcode, and either saves it at once or, when m_ScanToPDF is
' "1", collects it in m_Documents. BatchComplete merges the collected pages into one PDF. The scan
' methods share m_ReplaceDoc, m_DetectDocIDBarcode, multiPageBarcodePDf, m_Document1 and
' m_Documents, and BatchComplete resets them after each batch.
Imports System.Linq
Imports System.IO
Imports System.Drawing.Printing
Imports Core.Models.Interfaces
Imports JalneVan.ProjectLink
Imports JalneVan.UI.Viewers
Imports JalneVan.UI.Forms
Imports JalneVan.ImageSharedClasses
Imports JalneVan.ExtensionMethods
Namespace Viewers
    Partial Public Class FileViewer
        Inherits JalneVan.Viewers.BaseViewer
        Implements JalneVan.Interfaces.Viewers.iFileViewer

#Region " Scanning Events "
        ''' <summary>
        ''' Starts a scan batch after checking locks, permissions and sort targets. It sets
        ''' m_ReplaceDoc, m_DetectDocIDBarcode and m_subDividerIdFromScan, which PageScanned and
        ''' BatchComplete read while the pages arrive.
        ''' </summary>
        Public Sub ScanPages(ShowDialog As Boolean, PageCount As Integer, DetectDocIDBarcode As Boolean) Implements JalneVan.Interfaces.Viewers.iFileViewer.ScanPages
            ' The user list is loaded so FindUser can name the lock holder in the messages below.
            If Not FBBusiness.Users.Filled Then
                FBBusiness.Users.Fill()
            End If
            Dim lockedBy As Long = 0

            ' A lock on the current document takes precedence over a lock on the file; zero or
            ' less means unlocked.
            If m_Document IsNot Nothing AndAlso m_Document.LockedBy > 0 Then
                lockedBy = m_Document.LockedBy
            ElseIf m_File IsNot Nothing AndAlso m_File.LockedBy > 0 Then
                lockedBy = m_File.LockedBy
            End If

            ' Under PartialDocumentLock a lock does not block scanning. Under FileLock or
            ' FullDocumentLock a message is shown and nothing is scanned. Any other locking mode
            ' falls through the Select with no message and also scans nothing.
            If lockedBy > 0 AndAlso Not m_Project.LockingRights = FBEnumerations.LockingRights.PartialDocumentLock Then
                Select Case m_Project.LockingRights
                    Case FBEnumerations.LockingRights.FileLock
                        MessageBox.Show(
                            String.Format(My.Resources.Resources.Doc_View_FileLocked,
                                          FBBusiness.Users.FindUser(lockedBy).DisplayName),
                            My.Resources.Resources.Doc_View_FileLockedCaption, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)

                    Case FBEnumerations.LockingRights.FullDocumentLock
                        MessageBox.Show(
                            String.Format(My.Resources.Resources.Doc_View_FullDocumentLocked,
                                          FBBusiness.Users.FindUser(lockedBy).DisplayName),
                            My.Resources.Resources.Doc_View_String24, MessageBoxButtons.OK, MessageBoxIcon.Information)

                End Select
            Else
                GetSettings()
                ' Without a file, scanning is allowed only in DocID barcode mode, where the file
                ' is taken from each page's barcode.
                If m_File Is Nothing AndAlso Not DetectDocIDBarcode Then
                    MessageBox.Show(My.Resources.Resources.File_Viewer_String37, My.Resources.Resources.File_Viewer_String38, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' Cleared so the pages of a new batch are added as new documents unless a barcode
                ' page later asks for a replacement.
                m_ReplaceDoc = False

                FBScanner.Init(Me.Handle)

                RaiseEvent FB_ScanBatchBegin(m_File, m_Separator, m_Divider)
                ' The non-short-circuit operators evaluate every part. The prompt appears when
                ' separators are enabled and none is set, or when no divider is set, and never in
                ' barcode mode. m_File is non-null inside this block because the check above exits
                ' otherwise.
                If ((m_Project.EnableSeparators And m_Separator = String.Empty) Or (m_Divider = String.Empty)) And Not DetectDocIDBarcode Then
                    Dim doc As New Document
                    doc.FileID = m_File.ID
                    doc.Separator = m_Separator
                    doc.Divider = m_Divider
                    m_FBBusiness.WireObject(doc)
                    Using frm As New JalneVan.UI.Forms.Document()
                        frm.ExtendedMode = False
                        frm.Project = m_Project
                        frm.ShowDivider = True
                        frm.FBObject = doc
                        ' Only OK copies the chosen separator and divider back; cancelling ends
                        ' the scan before the scanner is started.
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            m_Separator = doc.Separator
                            m_Divider = doc.Divider
                        Else
                            Exit Sub
                        End If
                    End Using
                End If

                ' Pages cannot be scanned into a separator or divider that is read-only for the
                ' applied group.
                If FBFunctions.IsReadOnlySeparator(m_Project, m_Separator, m_AppliedGroup) OrElse
                   FBFunctions.IsReadOnlyDivider(m_Project, m_Separator, m_Divider, m_AppliedGroup) Then
                    MessageBox.Show(My.Resources.Resources.ReadOnlySepDiv_AddDocment_ErrorMsg,
                                    My.Resources.Resources.AddDocment_ErrorMsg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                Dim ScanSubdivider As Boolean

                If FBBusiness.Settings.Filled = False Then FBBusiness.GetCollection(FBBusiness.Settings)
                ' Only document-based systems offer the subdivider prompt; all other systems scan
                ' straight into the chosen divider.
                If FBBusiness.IsDocumentBasedSystem Then
                    ScanSubdivider = MessageBox.Show(My.Resources.Resources.Document_String3 + "?", "Sub Divider", MessageBoxButtons.YesNo) = DialogResult.Yes
                Else
                    ScanSubdivider = False
                End If

                ' The new subdivider is saved at once, and its returned ID is stamped on every new
                ' page in PageScanned.
                If ScanSubdivider AndAlso m_File IsNot Nothing Then
                    Dim scanSD As New SubDivider
                    FBBusiness.WireObject(scanSD)
                    scanSD.FileId = m_File.FileID
                    m_subDividerIdFromScan = scanSD.Save
                End If
                ' Stored before the scan starts so PageScanned and BatchComplete can see it; it is
                ' cleared again on failure or at the end of the batch.
                m_DetectDocIDBarcode = DetectDocIDBarcode
                ' ShowDialog is passed to the scanner as 1 or 0.
                If Not FBScanner.ScanPages(IIf(ShowDialog, 1, 0), PageCount) Then
                    m_DetectDocIDBarcode = False
                    MessageBox.Show(My.Resources.Resources.File_Viewer_String67, My.Resources.Resources.File_Viewer_String68, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                ' Runs whether or not the scan succeeded.
                m_FileViewerPanel.CheckForRequiredSepDiv(m_File)
            End If
        End Sub

        Private Sub ScanError(ErrorString As String)
            MessageBox.Show(ErrorString)
        End Sub

        ''' <summary>
        ''' Reads the entire stream into a new array sized from its Length and closes the source
        ''' stream. Convert.ToInt32 throws an OverflowException for streams longer than
        ''' Int32.MaxValue bytes.
        ''' </summary>
        Private Function GetStreamAsByteArray(source As Stream) As Byte()
            Dim streamLength As Integer = Convert.ToInt32(source.Length)
            Dim fileData As Byte() = New Byte(streamLength - 1) {}
            source.Read(fileData, 0, streamLength)
            source.Close()
            Return fileData
        End Function

        ''' <summary>
        ''' Finishes a scan-to-PDF batch by merging every page in m_Documents into one PDF. The PDF
        ''' either replaces the document named by a DocID barcode or is saved as a new document in
        ''' m_File. The event is raised first, even when there is nothing to merge.
        ''' </summary>
        Private Sub BatchComplete()
            RaiseEvent FB_ScanBatchComplete(m_File, m_Separator, m_Divider)
            Try
                If m_ScanToPDF.Equals("1") Then
                    If m_Documents.Count > 0 Then
                        Dim FileId As Long = 0
                        Dim DocumentId As Long = 0
                        ' In barcode mode only the first collected page is checked for the target
                        ' document. Answering Yes continues with FileId and DocumentId left at 0,
                        ' so the merge is saved as a new document.
                        If m_DetectDocIDBarcode Then
                            Dim doc As Document = m_Documents(0)
                            If doc.IsDocIDBarcodePage AndAlso doc.BarcodeValues IsNot Nothing AndAlso doc.BarcodeValues.Count >= 1 Then
                                ' For example, "ef12X34" becomes "12X34" after upper-casing and
                                ' removing "EF", which gives FileId 12 and DocumentId 34. Text
                                ' without an "X" makes Substring throw, and the outer Catch
                                ' reports it.
                                Dim barcode As String = doc.BarcodeValues(0).Text.ToUpper.Replace("EF", String.Empty)
                                FileId = CLng(barcode.Substring(0, barcode.IndexOf("X")))
                                DocumentId = CLng(barcode.Substring(barcode.IndexOf("X") + 1, barcode.Length - barcode.IndexOf("X") - 1))
                            Else
                                Dim result As System.Windows.Forms.DialogResult = MessageBox.Show(My.Resources.Resources.Scanning_Viewer_Barcode_FirstPage_NotDetected, My.Resources.Resources.Scanning_Viewer_String23, MessageBoxButtons.YesNo)
                                If result = Windows.Forms.DialogResult.No Then
                                    m_DetectDocIDBarcode = False
                                    multiPageBarcodePDf = False
                                    m_Document1 = Nothing
                                    ' The Finally block still clears m_Documents, but the resets
                                    ' after End Try are skipped, so this branch clears those flags
                                    ' itself.
                                    Exit Sub
                                End If
                            End If
                        End If
                        FBBusiness.WireCollection(CType(m_Documents, BaseCollection))
                        Using PdfDoc As New Aspose.Pdf.Document
                            For Each Doc As Document In m_Documents
                                Try
                                    ' Each page is converted to PDF, and its pages are appended to
                                    ' the merged document. A page that fails to convert is
                                    ' reported and left out, and the rest are still merged.
                                    Doc.BinaryData = FBFunctions.ConvertToPDF(Doc)
                                    Doc.Extension = "PDF"
                                    Dim pdfStream As Stream = New MemoryStream(Doc.BinaryData)
                                    Dim DocToAdd As New Aspose.Pdf.Document(pdfStream)
                                    PdfDoc.Pages.Add(DocToAdd.Pages)
                                Catch ex As Exception
                                    FBFunctions.HandleError(ex, "Error Converting to PDF")
                                End Try
                            Next
                            Dim barcodeFile As File = Nothing
                            barcodeFile = m_Files.FindFile(FileId)
                            ' multiPageBarcodePDf is set only by PageScanned, when a barcode page
                            ' named a file it could find.
                            If multiPageBarcodePDf = True AndAlso Not FileId = 0 AndAlso Not DocumentId = 0 Then
                                ' When the barcode's file is not open yet, this branch only loads
                                ' it, opens it if it belongs to this project, and shows it. The
                                ' merged PDF is written only in the Else branch, which needs the
                                ' file to be in m_Files already.
                                If barcodeFile Is Nothing Then
                                    Try
                                        barcodeFile = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, FileId), File)
                                        If barcodeFile IsNot Nothing AndAlso barcodeFile.ProjectID = m_Project.ID Then
                                            m_Files.Add(barcodeFile)
                                            m_FileViewerPanel.ShowFirstDoc = False
                                            m_FileViewerPanel.ShowData()
                                            m_FileViewerPanel.ShowFile(barcodeFile)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Else
                                    Try
                                        If Not barcodeFile.Documents.Filled Then barcodeFile.Documents.Fill()
                                    Catch ex As Exception
                                    End Try
                                    Dim doc As Document = barcodeFile.Documents.FindDocument(DocumentId)
                                    If doc IsNot Nothing Then
                                        ' The merged PDF is written to a per-user subfolder of the
                                        ' temp folder and named after the target document's ID.
                                        Dim FolderLocation As String = UIFunctions.GetTempFolder()
                                        FolderLocation = FolderLocation & m_FBBusiness.LoggedInUser.FBGUID.ToString() & "\"
                                        If Not Directory.Exists(FolderLocation) Then Directory.CreateDirectory(FolderLocation)
                                        Dim FilePath As String = FolderLocation & doc.DocumentID & ".pdf"
                                        PdfDoc.Save(FilePath)
                                        ' Path, location, binary data and EformID are cleared so
                                        ' LoadFromDisk takes the content from the new PDF.
                                        doc.Path = String.Empty
                                        doc.PhysicalLocation = String.Empty
                                        doc.BinaryData = Nothing
                                        doc.EformID = 0
                                        doc.LoadFromDisk(FilePath, True)
                                        doc.Save(True)
                                        ' Copies the path that LoadFromDisk and Save left in Path
                                        ' into PhysicalLocation.
                                        doc.PhysicalLocation = doc.Path
                                        m_Document1 = doc
                                        m_FileViewerPanel.ShowDocument(m_Document1, True)
                                        DocSelected(m_Document1, True)
                                    End If
                                End If
                            Else
                                ' With no barcode target, the merge becomes one new PDF document
                                ' in the current file, using the batch's separator and divider.
                                Dim pdfOutput As Stream = New MemoryStream
                                PdfDoc.Save(pdfOutput)
                                pdfOutput.Position = 0
                                Dim doc As New Document
                                doc.BinaryData = GetStreamAsByteArray(pdfOutput)
                                doc.Separator = m_Separator
                                doc.Divider = m_Divider
                                doc.SortOrder = 0
                                doc.Extension = "PDF"
                                m_File.Documents.Add(doc)
                                doc.Save()
                                ' The saved document is read back by its new ID so the panel shows
                                ' the stored version.
                                doc = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, doc.DocumentID), Document)
                                ' Only the first document added in a batch is passed with True;
                                ' m_Document1 records that one has been added.
                                If m_Document1 Is Nothing Then
                                    m_FileViewerPanel.AddDocument(m_File, doc, True)
                                Else
                                    m_FileViewerPanel.AddDocument(m_File, doc, False)
                                End If
                                m_Document1 = doc
                            End If
                        End Using
                    End If
                End If
            Catch ex As Exception
                FBFunctions.HandleError(ex, "Error Saving Document")
            Finally
                ' The collected pages are dropped even when saving fails, so the next batch starts
                ' empty.
                m_Documents = New DocumentCollection()
            End Try
            m_DetectDocIDBarcode = False
            multiPageBarcodePDf = False
            m_Document1 = Nothing
        End Sub

        ''' <summary>
        ''' Turns one scanned bitmap into a Document and then saves it, replaces an existing
        ''' document, or collects it for BatchComplete. The bitmap is disposed on every path out of
        ''' this method.
        ''' </summary>
        Private Sub PageScanned(bmp As Bitmap)
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Lets the wait cursor show and the form repaint before the page is processed.
            Application.DoEvents()

            Dim doc As Document
            ' In replace mode the page overwrites the document stored in mnuPage.Tag. Its image,
            ' full text and word entries are cleared first, and errors while deleting words are
            ' ignored.
            If m_ReplaceDoc Then
                doc = CType(mnuPage.Tag, Document)
                doc.BinaryData = Nothing
                Try
                    doc.FullText = String.Empty
                    For Each w As Word In doc.Words
                        w.Delete()
                    Next
                Catch ex As Exception
                End Try
            Else
                doc = New Document()
                doc.Separator = m_Separator
                doc.Divider = m_Divider
                doc.SortOrder = 0
                ' m_subDividerIdFromScan comes from the subdivider prompt in ScanPages.
                doc.SubDividerID = m_subDividerIdFromScan

            End If
            ' Scanned pages are always stored as TIF, whatever the replaced document held before.
            doc.Extension = "TIF"

            ' Remove the Existing extension from the file and append the scanned file format
            If doc.Path IsNot Nothing AndAlso doc.Path.Length > 0 Then
                ' For example, a path ending in "page.pdf" gives orgExt "PDF". That differs from
                ' "TIF", so the path becomes "page.TIF". A path with no dot after index 0 is left
                ' unchanged.
                Dim orgExt As String = My.Computer.FileSystem.GetFileInfo(doc.Path).Extension.ToUpper.Trim().Replace(".", String.Empty)
                Dim tmpPath As String = doc.Path
                If Not orgExt = doc.Extension Then
                    If tmpPath.LastIndexOf(".") > 0 Then
                        doc.Path = tmpPath.Substring(0, tmpPath.LastIndexOf(".")) + "." + doc.Extension
                    End If
                End If
            End If

            Dim Handled As Boolean = False
            Try
                ' A handler can set Handled to take over the page. That skips storing the bitmap,
                ' the barcode routing, the second event and all saving; only disposal and reset
                ' follow.
                RaiseEvent FB_PageScanned_BMP(doc, bmp, Handled)
            Catch ex As Exception
                ShowStatus(ex.Message)
            End Try
            If Not Handled Then
                Try
                    ' If the bitmap cannot be stored, the page is dropped. Replace mode and the
                    ' cursor are reset here because Exit Sub skips the cleanup at the end.
                    doc.SetBITMAP(bmp)
                Catch ex As Exception
                    ShowStatus(ex.Message)
                    Try
                        bmp.Dispose()
                    Catch
                    End Try
                    m_ReplaceDoc = False
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End Try
                ' Barcode values are read from the document after its bitmap has been set.
                If m_DetectDocIDBarcode Then
                    If doc.IsDocIDBarcodePage AndAlso doc.BarcodeValues IsNot Nothing AndAlso doc.BarcodeValues.Count >= 1 Then
                        Dim barcodeStr As String = doc.BarcodeValues(0).Text.ToUpper().Replace("EF", String.Empty)
                        Dim FileId As Long = 0
                        Dim DocId As Long = 0
                        ' Parse errors are swallowed, leaving both IDs at 0, and the check below
                        ' then ignores the barcode.
                        Try
                            FileId = CLng(barcodeStr.Substring(0, barcodeStr.IndexOf("X")))
                            DocId = CLng(barcodeStr.Substring(barcodeStr.IndexOf("X") + 1, barcodeStr.Length - barcodeStr.IndexOf("X") - 1))
                        Catch
                        End Try
                        If FileId <> 0 And DocId <> 0 Then
                            Dim barcodeFile As File = Nothing
                            barcodeFile = m_Files.FindFile(FileId)

                            ' A file found by barcode but not open in the viewer is loaded and
                            ' opened only when it belongs to the current project.
                            If barcodeFile Is Nothing Then
                                Try
                                    barcodeFile = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, FileId), File)
                                    If barcodeFile IsNot Nothing AndAlso barcodeFile.ProjectID = m_Project.ID Then
                                        m_Files.Add(barcodeFile)
                                        m_FileViewerPanel.ShowFirstDoc = False
                                        m_FileViewerPanel.ShowData()
                                        m_FileViewerPanel.ShowFile(barcodeFile)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            If barcodeFile IsNot Nothing Then
                                Try
                                    If Not barcodeFile.Documents.Filled Then barcodeFile.Documents.Fill()
                                Catch ex As Exception
                                End Try
                                ' In scan-to-PDF mode the page is only flagged here. It is still
                                ' collected below, and BatchComplete writes the merged PDF into
                                ' the barcode's document.
                                If m_ScanToPDF.Equals("1") Then
                                    multiPageBarcodePDf = True
                                Else
                                    ' Otherwise the page's image replaces the named document, and
                                    ' m_ReplaceDoc makes the save step below overwrite it instead
                                    ' of adding a page.
                                    Dim existingDoc As Document = barcodeFile.Documents.FindDocument(DocId)
                                    If existingDoc IsNot Nothing Then
                                        existingDoc.BinaryData = doc.BinaryData
                                        existingDoc.Extension = doc.Extension
                                        doc = existingDoc
                                        m_ReplaceDoc = True
                                        m_FileViewerPanel.ShowDocument(existingDoc, False)
                                    End If
                                End If

                            End If
                        End If
                    Else
                        ' A page without a DocID barcode cannot be placed when no file is
                        ' selected, so it is marked handled and is not saved.
                        If m_File Is Nothing Then
                            MessageBox.Show("No DocID barcode detected.  To scan without a File selected you must be scanning DocID barcode pages.", "No DocID barcode found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Handled = True
                        End If
                    End If
                End If

                Try
                    RaiseEvent FB_PageScanned(doc, Handled)
                Catch ex As Exception
                    ShowStatus(ex.Message)
                End Try
                If Not Handled Then
                    ' A page is stored only when there is a current file, a document to replace,
                    ' or a barcode-routed PDF batch.
                    If m_File IsNot Nothing OrElse m_ReplaceDoc OrElse multiPageBarcodePDf Then
                        ' Path and PhysicalLocation are cleared before saving the replaced
                        ' document, and mnuPage.Tag is pointed at the saved object.
                        If m_ReplaceDoc AndAlso Not multiPageBarcodePDf Then
                            Try
                                doc.Path = String.Empty
                                doc.PhysicalLocation = String.Empty
                                doc.Save(True)
                                mnuPage.Tag = doc
                                DocSelected(doc, True)
                            Catch ex As Exception
                                FBFunctions.HandleError(ex, "Error Saving Document")
                            End Try
                        Else
                            ' In scan-to-PDF mode pages are only collected; BatchComplete converts
                            ' and saves them.
                            If m_ScanToPDF.Equals("1") Then
                                m_Documents.Add(doc)
                            Else
                                m_File.Documents.Add(doc)

                                Try
                                    doc.Save()

                                    ' The saved page is read back by its new ID. As in
                                    ' BatchComplete, only the first page added in a batch is
                                    ' passed with True.
                                    doc = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, doc.DocumentID), Document)

                                    If m_Document1 Is Nothing Then
                                        m_FileViewerPanel.AddDocument(m_File, doc, True)
                                    Else
                                        m_FileViewerPanel.AddDocument(m_File, doc, False)
                                    End If
                                    m_Document1 = doc
                                Catch ex As Exception
                                    FBFunctions.HandleError(ex, "Error Saving Document")
                                End Try
                            End If
                        End If
                    End If
                End If
            End If

            Try
                bmp.Dispose()
            Catch
            End Try
            ' Replace mode lasts for one page, so the pages after it become new documents unless a
            ' later barcode page sets it again.
            m_ReplaceDoc = False
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Sub

#End Region

#Region " Menu Events "

        ''' <summary>
        ''' Both the button and the dialog menu item scan with the scanner dialog shown.
        ''' </summary>
        Private Sub btnScan_Click(sender As Object, e As System.EventArgs) Handles btnScan.ButtonClick
            ScanPages(True)
        End Sub

        Private Sub ScanWithDialogToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ScanWithDialogToolStripMenuItem.Click
            ScanPages(True)
        End Sub

        Private Sub ScanWithoutDialogToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ScanWithoutDialogToolStripMenuItem.Click
            ScanPages(False)
        End Sub

        Private Sub ScanForDocIDBarcodesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ScanForDocIDBarcodesToolStripMenuItem.Click
            ' Barcode mode passes -1 as the page count and allows scanning without a selected
            ' file.
            ScanPages(True, -1, True)
        End Sub

        Private Sub SelectScannerToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SelectScannerToolStripMenuItem.Click
            SelectScanner()
        End Sub

        Private Sub ScannerSettingsVRSOnlyToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ScannerSettingsVRSOnlyToolStripMenuItem.Click
            ScannerSettings()
        End Sub

#End Region

#Region " Logging and Raise event Calls "

        ''' <summary>
        ''' Prefixes each log message with "File" and a tab.
        ''' </summary>
        Private Sub LogPoint_Int(Message As String)
            LogPoint("File" & vbTab & Message)
        End Sub

        ''' <summary>
        ''' Because Handled is ByRef, a value set by an event handler is returned to the caller of
        ''' this wrapper.
        ''' </summary>
        Private Sub FB_Fields_Before_Int(Project As Project, ByRef Handled As Boolean)
            RaiseEvent FB_Fields_Before(Project, Handled)
        End Sub

        Private Sub FB_Fields_After_Int(Project As Project)
            RaiseEvent FB_Fields_After(Project)
        End Sub

        Private Sub FB_SetFileVisualValue_Int(Project As Project, File As File, ByRef TreeValue As String)
            RaiseEvent FB_SetFileVisualValue(Project, File, TreeValue)
        End Sub

        Private Sub FB_GetSelectedDocuments_Before_Int(Documents As DocumentCollection, ByRef Handled As Boolean)
            RaiseEvent FB_GetSelectedDocuments_Before(Documents, Handled)
        End Sub

        Private Sub FB_GetSelectedDocuments_After_Int(Documents As DocumentCollection)
            RaiseEvent FB_GetSelectedDocuments_After(Documents)
        End Sub

        Private Sub FB_UnindexedDocumentAssign_Before_Int(Document As Document, e As JalneVan.FBEventArgs.UnIndexedDocumentEventArgs)
            RaiseEvent FB_UnindexedDocumentAssign_Before(Document, e)
        End Sub

        Private Sub FB_UnindexedDocumentAssign_After_Int(Document As Document)
            RaiseEvent FB_UnindexedDocumentAssign_After(Document)
        End Sub

#End Region

        Private Sub m_FileViewerPanel_MultiSelectChanged(MultiSelect As Boolean) Handles m_FileViewerPanel.FB_MultiSelectChanged
            MultiSelectChange_Int(MultiSelect)
        End Sub

        ''' <summary>
        ''' Stops itself on entry so the work runs once per Start. It then refreshes the current
        ''' file and panels, hides the checklist menu when the project has no checklist items, and
        ''' reloads settings after FB_ShowFilesComplete.
        ''' </summary>
        Private Sub tmrShowData_Tick(sender As Object, e As System.EventArgs) Handles tmrShowData.Tick
            Try
                tmrShowData.[Stop]()

                SetCurrentFile()
                ' With no files and a group that manages unindexed documents, edit mode is
                ' switched off before the panels are shown.
                If m_Files.Count = 0 AndAlso m_AppliedGroup.DocManageUnindexed Then
                    btnPanelEdit.Checked = False
                End If
                ShowPanels()

                Try
                    ' Checklist loading errors are ignored, and the checklist menu then stays as
                    ' it was.
                    m_Project.Checklist.Fill()
                    If m_Project.Checklist.Count = 0 Then
                        mnuFileChecklist.Visible = False
                    End If
                Catch
                End Try

                RaiseEvent FB_ShowFilesComplete(Me)

                GetSettings()

                LogPoint_Int("ShowData - End")
            Catch ex As Exception
                ' The error message is shown only while the control has a window handle.
                If Me.IsHandleCreated Then
                    MessageBox.Show(My.Resources.Resources.Document_Viewer_String125)
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Makes the notes button blink while the file has notes by toggling its colour on each
        ''' tick; with empty or blank notes it stays transparent.
        ''' </summary>
        Private Sub tmrFlags_Tick(sender As Object, e As System.EventArgs) Handles tmrFlags.Tick
            If txtFileNotes.Text.Trim <> String.Empty Then
                If btnPanelNotes.BackColor = Color.Transparent Then
                    btnPanelNotes.BackColor = Color.CornflowerBlue
                Else
                    btnPanelNotes.BackColor = Color.Transparent
                End If
            Else
                btnPanelNotes.BackColor = Color.Transparent
            End If
        End Sub

        Private Sub mnuDivChange_Click(sender As Object, e As System.EventArgs) Handles mnuDivChange.Click
            ChangePages(False, False)
        End Sub

        Private Sub mnuSepChange_Click(sender As Object, e As System.EventArgs) Handles mnuSepChange.Click
            ChangePages(True, False)
        End Sub

        ''' <summary>
        ''' The selected panel item must be a Subdivider_Int; any other item makes the cast throw.
        ''' The tree text is updated whenever the dialog returns non-empty text, whatever the dialog
        ''' result.
        ''' </summary>
        Private Sub mnuSubdivChange_click(sender As Object, e As System.EventArgs) Handles mnuSubdivChange.Click
            Dim itm As Object = m_FileViewerPanel.GetSelectedItem
            Dim subD As SubDivider = CType(itm, Subdivider_Int).subDivider

            Using frm As New SubDividerDialog()
                frm.File = m_File
                frm.SubDivider = subD
                frm.ShowDialog()
                If Not String.IsNullOrEmpty(frm.SubDividerText) Then
                    m_FileViewerPanel.SetSelectedItemText(frm.SubDividerText)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Adds a master-sheet note to the document in mnuMasterSheet.Tag. A saved document, with
        ''' an ID above 0, is first reloaded and populated so the entry is added to its stored
        ''' state.
        ''' </summary>
        Private Sub mnuMastersheetAdd_Click(sender As Object, e As System.EventArgs) Handles mnuMastersheetAdd.Click
            Dim Document As Document = CType(mnuMasterSheet.Tag, Document)

            If Document.DocumentID > 0 Then
                Document = CType(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, Document.DocumentID), Document)
                Document.PopulateDocument(True)
            End If

            ' The edit permission is checked after the reload, so a user without DocEdit still
            ' gets the reload but no change is saved.
            If Not m_AppliedGroup.DocEdit Then
                MessageBox.Show(My.Resources.Resources.File_Viewer_String69)
                Exit Sub
            End If
            Dim Notes As String = String.Empty
            Using frm As New frmPrompt()
                frm.IsNotesRequired = True
                If frm.GetNotes(Notes) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            End Using
            ' The entry records the logged-in user's display name and the current time, and the
            ' save uses SkipRevision.
            Document.AddMasterSheetEntry(m_FBBusiness.LoggedInUser.GetDisplayName(), Date.Now, Notes)
            Document.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
            Document.Save()
            If Not DisableConfirmationPrompt Then
                MessageBox.Show(My.Resources.Resources.FileViewer_MasterSheet_AddNotes_NotesSavedSuccessfully, My.Resources.Resources.Admin_Viewer_String198)
            End If
            DocSelected(Document, True)
        End Sub

        ''' <summary>
        ''' Polls for a reindex file. The timer is stopped while the file is handled and restarted
        ''' at the end.
        ''' </summary>
        Private Sub tmrReindex_Tick(sender As Object, e As System.EventArgs) Handles tmrReindex.Tick
            tmrReindex.[Stop]()
            Dim Path As String = GetReIndexFileName()
            If IO.File.Exists(Path) Then
                Dim File As New File()
                Try
                    ' FileID is forced to -1 after a successful load, and the check below acts on
                    ' that value. The file is deleted either way, so it is not read again on the
                    ' next tick.
                    File = CType(FBFunctions.Deserialize(Path, File.GetType), File)
                    File.FileID = -1
                Catch
                End Try
                IO.File.Delete(Path)
                If File.FileID = -1 Then
                    Try
                        SetCurrentFileInfo(File, True)
                        btnPanelEdit.Checked = True
                        ShowPanels()
                    Catch
                    End Try
                End If
            End If
            tmrReindex.Start()
        End Sub

        ''' <summary>
        ''' The picture is disabled while printing to block repeated clicks. The page handler is
        ''' attached only for this print job and removed once Print returns.
        ''' </summary>
        Private Sub picPrintNotes_Click(sender As Object, e As System.EventArgs) Handles picPrintNotes.Click
            picPrintNotes.Enabled = False
            Dim pd As New PrintDocument()
            Using pd
                pd.DocumentName = My.Resources.Resources.File_Viewer_String70
                Using printDialog As New System.Windows.Forms.PrintDialog()
                    printDialog.Document = pd
                    If printDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        AddHandler pd.PrintPage, AddressOf PrintPageHandler
                        pd.Print()
                        RemoveHandler pd.PrintPage, AddressOf PrintPageHandler
                    End If
                End Using
            End Using
            picPrintNotes.Enabled = True
        End Sub

        ''' <summary>
        ''' Draws all of the file notes onto one page. HasMorePages is never set, so text that does
        ''' not fit the rectangle is not continued on a second page.
        ''' </summary>
        Private Sub PrintPageHandler(sender As Object, args As System.Drawing.Printing.PrintPageEventArgs)
            Using fnt As New Font("Microsoft San Serif", 10)

                ' Create a printable area for .net 8.5 x 11 page with 1/2" margins
                Dim rect As RectangleF = args.PageSettings.PrintableArea
                ' PrintableArea is measured in hundredths of an inch.
                rect.X = 50
                rect.Y = 50
                rect.Width -= 50
                Using regularFnt As New Font(fnt, FontStyle.Regular)
                    args.Graphics.DrawString(txtFileNotes.Text, regularFnt, Brushes.Black, rect)
                End Using
            End Using

        End Sub

        ''' <summary>
        ''' Both page lock items call LockEntities for documents, with True to lock and False to
        ''' unlock.
        ''' </summary>
        Private Sub mnuPageLock_Click(sender As Object, e As System.EventArgs) Handles mnuPageLock.Click
            LockEntities(True, FBEnumerations.ObjectType.Document)
        End Sub

        Private Sub mnuPageUnlock_Click(sender As Object, e As System.EventArgs) Handles mnuPageUnlock.Click
            LockEntities(False, FBEnumerations.ObjectType.Document)
        End Sub
    End Class
End Namespace
