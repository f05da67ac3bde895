' Exports the viewer's selected documents into a chosen folder or a ZIP archive, with an
' _Index.CSV file that lists each written file after a CSV line built from its project, file and
' first document. Export loads settings, gathers and checks the selection, decides on PDF
' conversion, asks for a destination, lets subscribers to FB_PackagingPages_FileViewer adjust the
' options, and groups pages with FBFunctions.PackagePagesForExport. It then writes each group by
' its kind: PDF, TIFF, OLE or eform, image, COLD text or raw. Output paths collect in one list
' that feeds the archive and the cleanup after zipping, and the export is recorded in the activity
' audit before FB_DocExportComplete is raised with the target folder. The remaining members pass
' page navigation, document adding and selection straight to the viewer panel or the internal
' selection routine.
Imports JalneVan.BaseObjects
Imports JalneVan.Forms
Imports JalneVan.Interfaces.Objects
Imports System.Drawing.Printing
Imports Dynamsoft.Core
Imports Dynamsoft.Barcode.Enums
Imports System.IO
Imports JalneVan.FBEventArgs
Imports JalneVan.Collections


Namespace Viewers
Partial Public Class FileViewer
    Inherits BaseViewer
    Implements Interfaces.Viewers.iFileViewer



    ''' <summary>
    ''' Runs the whole export on the UI thread with modal dialogs, and each early Return leaves
    ''' nothing written: an empty selection, a master sheet, no m_File or a cancelled dialog.
    ''' IncludeAnnotations goes to the PDF writer and to event subscribers, while the TIFF writer
    ''' picks annotations from m_ShowAnnotations instead.
    ''' </summary>
    Public Overloads Sub Export(ZipContents As Boolean, IncludeAnnotations As Boolean) Implements Interfaces.Viewers.iFileViewer.Export
        Dim Path As String
        Dim ZipFileName As String

        ' Called before anything below reads m_EmailToPDF or m_ConvertCOLDToTIFF.
        GetSettings()

        ' convert has three states: -1 declined, 0 undecided and 1 convert. Only 1 turns
        ' ConvertToPDF on, so an unknown setting or a Prompt result other than 1 or 2 leaves
        ' documents in their stored format.
        Dim ConvertToPDF = False
        Dim convert As Integer = 0
        Dim totalSize As Long = 0
        Dim errorColl(1) As Long
        ' totalSize starts at 0 and is handed to the selection call, and whatever it holds
        ' afterwards decides between building a multipage TIFF and taking the stored page files in
        ' the TIFF branch.
        Dim Documents = GetSelectedDocuments_Int(True, False, True, errorColl, False, totalSize)

        If Documents.Count = 0 Then
            MessageBox.Show(My.Resources.Resources.File_Viewer_String124, My.Resources.Resources.FileViewer_ExportDocs_TitleMsg_CannotExportMasterSheet, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End If

        ' Any master sheet in the selection stops the whole export instead of skipping that one
        ' document.
        Dim mastersheetcount = Documents.Cast(Of Document).Count(Function(x) x.IsMasterSheet)
        If mastersheetcount > 0 Then
            MessageBox.Show(My.Resources.Resources.FileViewer_ExportDocs_Msg_CannotExportMasterSheet, My.Resources.Resources.FileViewer_ExportDocs_TitleMsg_CannotExportMasterSheet, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return

        End If

        ' m_EmailToPDF is compared as a string. "0" never converts and "2" always converts, while
        ' "1" calls Prompt, where a result of 1 means ask the user and 2 means convert without
        ' asking.
        If m_EmailToPDF = "0" Then
            convert = -1
        ElseIf m_EmailToPDF = "1" Then
            Dim ConvertResult = Prompt(Documents)
            If ConvertResult = 1 Then
                Dim xresult = MessageBox.Show("Would you like to convert Documents to PDF?", "Convert Documents", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If xresult = Windows.Forms.DialogResult.Yes Then
                    convert = 1
                Else
                    convert = -1
                End If

            ElseIf ConvertResult = 2 Then
                convert = 1
            End If

        ElseIf m_EmailToPDF = "2" Then
            convert = 1
        End If
        If convert = 1 Then ConvertToPDF = True

        ' This check comes after the PDF question, so the user may answer it and still see nothing
        ' happen when m_File is Nothing.
        If m_File Is Nothing Then Return


        Path = String.Empty
        ZipFileName = String.Empty
        Dim frmPass As New JalneVan.UI.Forms.frmSetPassword
        Dim frmPassrtn As DialogResult = DialogResult.Cancel
        Dim rst As DialogResult

        ' The password form is shown only for ZIP exports, and its Password is read later when the
        ' archive is written.
        If ZipContents Then
            frmPassrtn = frmPass.ShowDialog(Me)
        End If
        If ZipContents Then
            Dim dlgSave As New Windows.Forms.SaveFileDialog With {.Title = My.Resources.Resources.File_Viewer_String14, .InitialDirectory = CStr(0), .DefaultExt = "ZIP", .Filter = "ZIP Files (*.ZIP)|*.ZIP", .FilterIndex = 1, .AddExtension = True, .CheckPathExists = False}

            rst = dlgSave.ShowDialog()
            If rst = DialogResult.OK Then
                ' The chosen archive path is split in two. Path gets the folder, where all loose
                ' output and _Index.CSV are written first, and ZipFileName gets the archive name,
                ' which is joined back on at zipping time.
                ZipFileName = System.IO.Path.GetFileName(dlgSave.FileName)
                Path = System.IO.Path.GetDirectoryName(dlgSave.FileName)
            End If

            If My.Computer.FileSystem.FileExists(Path) Then
                If MessageBox.Show(My.Resources.Resources.File_Viewer_String15, My.Resources.Resources.File_Viewer_String16, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return

            End If
        Else

            ' Without zipping, a folder is chosen and files are written straight into it.
            Dim dlgSave As New FolderBrowserDialog With {.Description = My.Resources.Resources.File_Viewer_String17, .RootFolder = Environment.SpecialFolder.Desktop, .ShowNewFolderButton = True}

            rst = dlgSave.ShowDialog()
            If rst = DialogResult.OK Then Path = dlgSave.SelectedPath

        End If
        ' rst holds the result of whichever dialog ran, so cancelling it skips the export and only
        ' clears the status text.
        If rst = DialogResult.OK Then
            Dim fprogress As New frmProgress
            ' Status messages from FBFunctions packaging are routed to the progress form, and the
            ' Finally block detaches the handler before that form is disposed.
            AddHandler FBFunctions.PackagingPage, AddressOf fprogress.ShowStatus
            Try
            fprogress.ProgressBar1.Style = ProgressBarStyle.Marquee
            fprogress.lblStatus.Text = "Export Process"
            fprogress.Show()

            ' Subscribers to FB_PackagingPages_FileViewer receive the options in this object and
            ' may change them. ConvertCOLDtoTIFF, IncludeAnnotations and ZipContents are read back
            ' afterwards, but ConvertToPDF and the document list are not.
            Dim _PackagePagesEventArgs As New PackagePagesEventArgs
            _PackagePagesEventArgs.ConvertCOLDtoTIFF = m_ConvertCOLDToTIFF
            _PackagePagesEventArgs.ConvertToPDF = ConvertToPDF
            _PackagePagesEventArgs.Documents = Documents
            _PackagePagesEventArgs.Files = Me.Files
            _PackagePagesEventArgs.IncludeAnnotations = IncludeAnnotations
            _PackagePagesEventArgs.Project = Me.Project
            _PackagePagesEventArgs.ZipContents = ZipContents

            RaiseEvent FB_PackagingPages_FileViewer(_PackagePagesEventArgs)

            m_ConvertCOLDToTIFF = _PackagePagesEventArgs.ConvertCOLDtoTIFF
            IncludeAnnotations = _PackagePagesEventArgs.IncludeAnnotations
            ZipContents = _PackagePagesEventArgs.ZipContents
            fprogress.lblStatus.Text = "Packaging Documents"
            ShowStatus("Packaging Documents")

            ' Each dictionary entry is one output group. Its key is the base file name and its
            ' list holds the documents for it, and the first document supplies the CSV line and
            ' the status caption.
            Dim result As Dictionary(Of String, List(Of Document)) = FBFunctions.PackagePagesForExport(m_Project, m_Files, Documents)

            Dim docLocation As String = String.Empty
            Dim docName As String = String.Empty
            Dim index = System.IO.Path.Combine(Path, "_Index.CSV")
            Dim line = String.Empty
            Dim csvContent = String.Empty
            Dim pages As New List(Of String)
            ' sourcePages tracks files taken directly from the page store so that the cleanup
            ' after zipping leaves them in place, and its comparison ignores case, as Windows
            ' paths do.
            Dim sourcePages As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim csvFile As [File] = Nothing
            'link csv
            For Each item As KeyValuePair(Of String, List(Of Document)) In result
                ' The caption uses the first document's Name, or Divider and SortOrder joined by a
                ' dash when Name is empty, so Divider A with SortOrder 3 gives "A-3".
                fprogress.lblStatus.Text = "Page : " & IIf(Not String.IsNullOrEmpty(item.Value(0).Name), item.Value(0).Name, item.Value(0).Divider & "-" & item.Value(0).SortOrder.ToString)
                ShowStatus("Page : " & IIf(Not String.IsNullOrEmpty(item.Value(0).Name), item.Value(0).Name, item.Value(0).Divider & "-" & item.Value(0).SortOrder.ToString))

                'case1
                Dim csvDoc = item.Value(0)
                If csvDoc IsNot Nothing Then
                    ' csvFile is declared outside the loop, so when the first document is Nothing
                    ' the previous group's file is used for the CSV line.
                    csvFile = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, csvDoc.FileID)

                End If
                ' The same line starts every row written for this group, so a group that produces
                ' a TIFF and two OLE files gives three index rows that share it.
                line = FBFunctions.MakeCSVLine(m_Project, csvFile, item.Value(0))
                'end case1
                If ConvertToPDF Then

                    ' For PDF export the whole group becomes one file named after the key. It is
                    ' written to the temp folder and copied into Path by the step after the
                    ' branches.
                    docName = item.Key & ".PDF"
                    docLocation = FBFunctions.SavetoPDF(item.Value, System.IO.Path.Combine(System.IO.Path.GetTempPath, docName), IncludeAnnotations)
                    pages.Add(System.IO.Path.Combine(Path, docName))
                    ' No separator is added between rows here, so row breaks have to come from
                    ' line itself.
                    csvContent &= line & ",""" & docName & """"
                Else
                    'Check for OLE docs
                    'Includes Eform documents
                    Dim IsOLE = item.Value.Any(Function(x) x.IsOLE Or x.EformID > 0)
                    Dim IsTiff = item.Value.Any(Function(x) x.IsTIFF)
                    Dim IsText = item.Value.Any(Function(x) x.IsText)
                    Dim IsImage = item.Value.Any(Function(x) x.IsBrowserRenderableImage)

                    If IsTiff Then
                        If IsTiff Then docName = item.Key & ".TIF"
                        Dim showAnn As Boolean
                        ' Annotations are burned into the TIFF only when the viewer shows
                        ' annotations and at least one document in the group has some.
                        ' IncludeAnnotations has no effect here.
                        If m_ShowAnnotations Then
                            showAnn = item.Value.Cast(Of Document).Any(Function(x) x.Annotations.Count > 0)
                        Else
                            showAnn = False
                        End If
                        Dim hasAnn = showAnn
                        Dim doclist = item.Value.Cast(Of Document).Where(Function(y) y.IsTIFF).ToList
                        ' Page data is loaded before the TIFF is built, from PhysicalLocation when
                        ' that file exists and otherwise by PopulateDocument.
                        For Each doc In doclist
                            If doc.BinaryData Is Nothing Then
                                If System.IO.File.Exists(doc.PhysicalLocation) Then
                                    doc.LoadFromDisk(doc.PhysicalLocation, True)
                                Else
                                    doc.PopulateDocument(True, True)

                                End If
                            End If

                        Next
                        ' Below 100,000,000 the TIFF pages are merged into one temp file that is
                        ' copied in later. At or above it, the stored page files are used as they
                        ' are.
                        If totalSize < 100000000 Then 'multipage tiff issue for documents larger than 100MB
                            If hasAnn Then
                                docLocation = FBFunctions.SaveToMultiPageTIFFwithAnnotation(item.Value.Cast(Of Document).Where(Function(y) y.IsTIFF).ToList, System.IO.Path.Combine(System.IO.Path.GetTempPath, docName), True)

                            Else
                                docLocation = FBFunctions.SaveToMultiPageTIFFwithoutAnnotation(item.Value.Cast(Of Document).Where(Function(y) y.IsTIFF).ToList, System.IO.Path.Combine(System.IO.Path.GetTempPath, docName))

                            End If
                            pages.Add(System.IO.Path.Combine(Path, docName))
                        Else
                            ShowStatus(String.Format("Copying Documents to {0}.", Path))
                            Dim l = item.Value
                            ' The folder used is the one holding the last document's
                            ' PhysicalLocation, and every file in it is taken, not only this
                            ' group's pages.
                            Dim doctiff = l(l.Count - 1)
                            Dim pagePath = System.IO.Path.GetDirectoryName(doctiff.PhysicalLocation)
                            If Directory.Exists(pagePath) Then
                                Dim dir As New DirectoryInfo(pagePath)
                                Dim pagefiles As FileInfo() = dir.GetFiles()
                                Dim idx As Integer = 0
                                Dim frmProgres_filecount = pagefiles.Count
                                fprogress.ProgressBar1.Style = ProgressBarStyle.Continuous
                                fprogress.ProgressBar1.Minimum = 1
                                fprogress.ProgressBar1.Maximum = frmProgres_filecount

                                ShowStatus("")
                                For Each filex As FileInfo In pagefiles
                                    ' When zipping, stored files are only listed for the archive
                                    ' and marked in sourcePages, so they are neither copied nor
                                    ' deleted. Otherwise each one is copied into Path and
                                    ' overwrites any file of the same name.
                                    If ZipContents Then
                                        fprogress.lblStatus.Text = String.Format("Adding document {0} of {1} to compression list.", idx, frmProgres_filecount)
                                        ShowStatus(String.Format("Adding document {0} of {1} to compression list.", idx, frmProgres_filecount))
                                        pages.Add(filex.FullName)
                                        sourcePages.Add(filex.FullName)
                                    Else
                                        fprogress.lblStatus.Text = String.Format("Copying Document {0} of {1}.", idx, frmProgres_filecount)
                                        ShowStatus(String.Format("Copying Document {0} of {1}.", idx, frmProgres_filecount))

                                        If System.IO.File.Exists(filex.FullName) Then
                                            filex.CopyTo(Path & "\\" & filex.Name, True)
                                        End If
                                    End If
                                    idx += 1
                                    fprogress.ProgressBar1.Increment(1)
                                Next
                            End If

                        End If
                        csvContent &= line & ",""" & docName & """"
                    End If
                    If IsOLE Or IsImage Then
                        'Get Non-image OLE Files (Word documents for example)
                        For Each oleDoc In item.Value.Where(Function(x) x.IsOLE Or x.IsBrowserRenderableImage Or x.EformID > 0)
                            Dim storedAs As String = oleDoc.Extension
                            ' The extension is matched as a substring of "HTML.HTM", so HTM and
                            ' HTML both qualify. For such eform documents the stored bytes are
                            ' replaced before saving.
                            If "HTML.HTM".Contains(oleDoc.Extension.ToUpper) AndAlso oleDoc.EformID > 0 Then
                                Dim std As JalneVan.Business.Standard = Me.Document.FindParent(FBEnumerations.ObjectType.Business)
                                Dim eform As Eform = std.GetObjectItem(FBEnumerations.ObjectType.Eform, oleDoc.EformID)
                                ' Web eforms are rendered to PDF and saved with a PDF extension.
                                ' Structured eforms are merged with their file's data and keep the
                                ' stored extension.
                                If eform.Type = FBEnumerations.EformType.Web Then
                                    storedAs = "PDF"
                                    oleDoc.BinaryData = eform.ConvertEformToPDF(eform.GetWebView(oleDoc.DocumentID, String.Empty, String.Empty, False, False, String.Empty, False, True, False, True))
                                ElseIf eform.Type = FBEnumerations.EformType.Structured Then
                                    Dim arg = std.GetObjectItem(FBEnumerations.ObjectType.File, oleDoc.FileID)
                                    Dim doc = std.MergeEform(arg, oleDoc, eform)
                                    oleDoc.BinaryData = doc.BinaryData

                                End If
                            Else
                                If oleDoc.BinaryData Is Nothing Then
                                    If System.IO.File.Exists(oleDoc.PhysicalLocation) Then oleDoc.LoadFromDisk(oleDoc.PhysicalLocation, True)
                                End If
                            End If
                            docName = item.Key
                            ' Names follow the pattern key - DocID n.ext, so key "Invoice",
                            ' DocumentID 42 and extension DOCX give "Invoice - DocID 42.DOCX".
                            ' This keeps several documents of one group apart.
                            docName &= String.Format(" - {0}.{1}", "DocID " & oleDoc.DocumentID, storedAs)

                            oleDoc.SaveToDisk(System.IO.Path.Combine(Path, docName))
                            pages.Add(System.IO.Path.Combine(Path, docName))
                            csvContent &= line & ",""" & docName & """"
                            docName = String.Empty
                        Next

                    End If
                    If IsText Then
                        'overlay Collection.
                        Dim olc As New OverlayCollection
                        Dim doctxt = item.Value.FirstOrDefault(Function(x) x.IsText)
                        ' Only the first text document of the group is used for the overlay filter
                        ' and for the .TXT output, but the converted TIFF is built from the whole
                        ' group.
                        If doctxt IsNot Nothing AndAlso m_ConvertCOLDToTIFF Then

                            ' Overlays for that document are loaded into the collection through
                            ' its DocumentID filter.
                            olc.Filter.DocumentID = doctxt.DocumentID
                            Me.Document.GetCollection(olc)
                            docName = item.Key & ".tiff"
                            docLocation = FBFunctions.SaveToMultiPageTIFFwithAnnotation(item.Value, System.IO.Path.Combine(System.IO.Path.GetTempPath, docName))
                            pages.Add(System.IO.Path.Combine(Path, docName))
                            ' This writes the text data under the .tiff name. The copy step after
                            ' the branches deletes that file and puts the temp TIFF in its place
                            ' when docLocation is set.
                            doctxt.SaveToDisk(System.IO.Path.Combine(Path, docName))
                            csvContent &= line & ",""" & docName & """"


                        ElseIf doctxt IsNot Nothing Then
                            If doctxt.BinaryData Is Nothing Then doctxt.LoadFromDisk(doctxt.PhysicalLocation, True)

                            docName = item.Key & ".TXT"
                            pages.Add(System.IO.Path.Combine(Path, docName))
                            doctxt.SaveToDisk(System.IO.Path.Combine(Path, docName))
                            csvContent &= line & ",""" & docName & """"
                        End If


                    End If
                    ' Documents of no recognised kind are saved as stored. They use the same key -
                    ' DocID n.ext naming and the same load order as the TIFF branch.
                    If Not IsTiff AndAlso Not IsOLE AndAlso Not IsText AndAlso Not IsImage Then
                        For Each doc In item.Value
                            docName = item.Key
                            docName &= String.Format(" - {0}.{1}", "DocID " & doc.DocumentID, doc.Extension)
                            If doc.BinaryData Is Nothing Then
                                If System.IO.File.Exists(doc.PhysicalLocation) Then
                                    doc.LoadFromDisk(doc.PhysicalLocation, True)
                                Else
                                    doc.PopulateDocument(True, True)
                                End If
                            End If
                            doc.SaveToDisk(System.IO.Path.Combine(Path, docName))
                            pages.Add(System.IO.Path.Combine(Path, docName))
                            csvContent &= line & ",""" & docName & """"
                            docName = String.Empty

                        Next
                    End If
                End If
                ' Only branches that build a temp file set docLocation. The file keeps its temp
                ' name, any file of that name in Path is replaced, and a failed copy is ignored so
                ' the next group still runs. docLocation is cleared after every group so no file
                ' is copied twice.
                If Not String.IsNullOrEmpty(docLocation) Then

                    Try
                        Dim target = String.Empty
                        docName = System.IO.Path.GetFileName(docLocation)
                        target = System.IO.Path.Combine(Path, docName)
                        If My.Computer.FileSystem.FileExists(target) Then My.Computer.FileSystem.DeleteFile(target)
                        My.Computer.FileSystem.CopyFile(docLocation, target)
                    Catch ex As Exception
                        Dim x = String.Empty

                    End Try
                End If
                docLocation = Nothing
            Next

            ' The grouping is cleared once every group is written, and the document collection is
            ' disposed later.
            result.Clear()
            If csvContent <> "" Then
                ' A leading two-character line break is removed so the index does not begin with
                ' an empty row.
                If csvContent.StartsWith(vbNewLine) Then csvContent = csvContent.Substring(2)

                'save to csv
                If System.IO.File.Exists(index) Then
                    ' An old index is deleted first. Errors in deleting or writing are logged
                    ' rather than raised, so the export goes on, and the index path is listed even
                    ' if the write failed.
                    Try
                        System.IO.File.Delete(index)

                    Catch ex As Exception
                        m_FBBusiness.LogException(FBEnumerations.ErrorCodes.Error_None, ex, ex.StackTrace, String.Empty)
                    End Try
                End If
                Try
                    System.IO.File.WriteAllText(index, csvContent)
                Catch ex As Exception
                    m_FBBusiness.LogException(FBEnumerations.ErrorCodes.Error_None, ex, ex.StackTrace, String.Empty)
                End Try

                pages.Add(index)
            End If

            fprogress.lblStatus.Text = "Logging Activity"
            ShowStatus("Logging Activity")
            ' When errorColl is Nothing it is rebuilt from the documents' IDs. ReDim with Count +
            ' 1 gives Count + 2 slots, so three documents fill slots 0 to 2 and leave two zeros.
            If errorColl Is Nothing Then
                ReDim errorColl(Documents.Count + 1)
                Dim idx = 0
                For Each docx As Document In Documents
                    errorColl(idx) = docx.ID
                    idx = idx + 1
                Next
            End If
            'Log the activity 
            m_FBBusiness.LogActivityAudit(errorColl, FBEnumerations.ObjectType.Document, m_FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.Export, String.Empty)
            fprogress.lblStatus.Text = "Exporting Documents"
            ShowStatus("Exporting Documents")
            ' An existing archive of the same name is deleted before zipping, and a failed delete
            ' is only logged.
            If ZipContents Then
                Dim fullpath As String = System.IO.Path.Combine(Path, ZipFileName)
                If System.IO.File.Exists(fullpath) Then

                    Try
                        System.IO.File.Delete(fullpath)
                    Catch ex As Exception
                        m_FBBusiness.LogException(FBEnumerations.ErrorCodes.Error_None, ex, ex.StackTrace, String.Empty)
                    End Try
                End If

                fprogress.lblStatus.Text = "Adding files to zip"
                ShowStatus(String.Format("Adding files to {0}", fullpath))


                ' Every path in pages goes into the archive, including the index and any stored
                ' page files, protected with the password form's Password.
                FBFunctions.ZIPFiles(pages, fullpath, frmPass.Password)
                fprogress.lblStatus.Text = "Deleting source files"
                ShowStatus("Deleting source files")
                ' After zipping, every listed file except stored page files is deleted, including
                ' the index. The first failed delete stops the loop, and the remaining files stay.
                For Each itemx In pages
                    If sourcePages.Contains(itemx) Then Continue For
                    Try
                        System.IO.File.Delete(itemx)
                    Catch
                        Exit For
                    End Try
                Next
            End If
            ' The completion event is raised before the progress form closes, with Path as the
            ' output folder.
            RaiseEvent FB_DocExportComplete(Path)

            ' The document collection is disposed only on success. On an exception the Finally
            ' block still runs, and the exception leaves Export before the success message.
            Documents.Dispose()
            Finally
            ' Cleanup runs even if packaging throws, so the handler is not left attached to a
            ' disposed form.
            RemoveHandler FBFunctions.PackagingPage, AddressOf fprogress.ShowStatus

            fprogress.Close()
            fprogress.Dispose()
            End Try
            ' The success message shows the folder, not the archive name, for ZIP exports too.
            MessageBox.Show(String.Format(My.Resources.Resources.File_Viewer_String18, Path), My.Resources.Resources.File_Viewer_String19, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.UseWaitCursor = False
        End If

        ' The status bar is cleared on every path that reaches here, including a cancelled dialog.
        ShowStatus("")
    End Sub


    ''' <summary>
    ''' Returns the selection from the parameterless form of GetSelectedDocuments_Int, not with the
    ''' arguments Export passes.
    ''' </summary>
    Public Function GetSelectedDocuments() As DocumentCollection Implements Interfaces.Viewers.iFileViewer.GetSelectedDocuments
        Return GetSelectedDocuments_Int()

    End Function

    ''' <summary>
    ''' Delegated to the viewer panel's PageDown.
    ''' </summary>
    Public Sub GotoNextPage() Implements Interfaces.Viewers.iFileViewer.GotoNextPage
        m_FileViewerPanel.PageDown()

    End Sub

    ''' <summary>
    ''' Delegated to the viewer panel's PageUp.
    ''' </summary>
    Public Sub GotoPreviousPage() Implements Interfaces.Viewers.iFileViewer.GotoPreviousPage
        m_FileViewerPanel.PageUp()

    End Sub

    ''' <summary>
    ''' Passes the file, the document and ShowDoc to the viewer panel unchanged.
    ''' </summary>
    Public Sub AddDocument(File As [File], Document As Document, ShowDoc As Boolean) Implements Interfaces.Viewers.iFileViewer.AddDocument
        m_FileViewerPanel.AddDocument(File, Document, ShowDoc)

    End Sub
End Class
End Namespace
