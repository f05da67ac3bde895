' Packages a set of documents into temporary output files, optionally with a CSV index and a
' single zip archive, and returns the resulting paths. Eform documents are first rendered into
' binary data. Each remaining page is then loaded if needed and either written out on its own, raw
' or converted to PDF, or held in a group of images. A group is flushed into one multipage TIFF or
' per-file PDFs whenever the file, separator or divider changes from one page to the next, and
' once more after the last page, so the order of documents in fbDocs decides which pages are
' merged together. Every output path goes into one growing array and adds an entry to the CSV
' text, and the optional zip step then replaces the array contents with the archive path.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Management
Imports System.Text
Imports Aspose.Words
Imports Aspose.Words.Saving
Imports EvraLin
Imports System.Net.Mime.MediaTypeNames
Imports Core
Imports System.Web
Imports Xceed.Compression
Imports Xceed.FileSystem
Imports Xceed.Zip

Partial Public Class FBFunctions

    ''' <summary>
    ''' This is a place holder function since the actual 
    ''' implemetation may change with new technolgies.
    ''' </summary>
    ''' <param name="zipContents"></param>
    ''' <param name="convertCOLDtoTIFF"></param>
    ''' <param name="includeAnnotations"></param>
    ''' <param name="includeCSV"></param>
    ''' <param name="password"></param>
    Public Shared Function PackagePages(project As Project, files As FileCollection, fbDocs As DocumentCollection, zipContents As Boolean _
                                        , convertCOLDtoTIFF As Boolean, includeAnnotations As Boolean, includeCSV As Boolean, password As String, convertToPDF As Boolean) As String()

        ' The index CSV uses this fixed name in the temp folder, so each call overwrites the file
        ' left by the previous call; the zip archive built at the end works the same way.
        Dim CSVFName As String = Path.Combine(Path.GetTempPath, "_Index.CSV")
        Dim CSVLine As String = ""
        Dim CSVData As String = ""

        ' Slot 0 is never assigned and stays Nothing; slot 1 holds the CSV path only when
        ' includeCSV is set, and every generated output is appended after these by growing the
        ' array with ReDim Preserve.
        Dim files_to_zip As String()
        If includeCSV Then
            ReDim files_to_zip(1)
            files_to_zip(1) = CSVFName
        Else
            ReDim files_to_zip(0)
        End If

        ' fileID, separatorName and dividerName remember the previous page's grouping values;
        ' starting fileID at -1 makes the first page with a found File count as a new file.
        Dim fileID As Long = -1
        Dim separatorName As String = ""
        Dim dividerName As String = ""
        Dim key As String = ""
        ' sepDirPart and divDirPart hold the folder-safe forms of the current separator and
        ' divider, used to build every output name for the current page.
        Dim sepDirPart As String = ""
        Dim divDirPart As String = ""
        Dim TIFFFName As String = ""
        Dim FName As String = ""
        Dim PDFFName As String = ""
        Dim tempPDFFName As String = String.Empty
        Dim prevDividerName As String = String.Empty
        Dim prevSeparatorName As String = String.Empty
        ' merge is raised when a page starts a new file, separator or divider, and listTIFFs
        ' collects image pages until that happens so they can be written as one output.
        Dim merge As Boolean = False
        Dim listTIFFs As New List(Of Document)()
        Dim mergedTiffFileName As String = String.Empty
        Dim prevFileID As Long = -1
        ' Ensure that the separators and dividers collections are both
        ' loaded for all objects.
        Try
            ' Any failure here is swallowed; the separator and divider lookups below may then find
            ' nothing, and the raw names are used instead of normalized ones.
            project.Separators.Fill()
            project.Dividers.Fill()
        Catch ex As Exception

        End Try

        ' First pass: eform pages that are not already PDF or Office files get their content
        ' rendered into BinaryData, web eforms as UTF-8 bytes of their HTML view and structured
        ' eforms as the result of merging the eform with its File, so the second pass can treat
        ' them like stored data.
        For Each fbDocument As Document In fbDocs
            If fbDocument.EformID > 0 Then
                If Not "PDF, DOC, DOCX, XLS, XLSX".Contains(fbDocument.Extension.ToUpper().Trim()) Then
                    Dim bus As Business.Standard = (TryCast(fbDocument.FindParent(FBEnumerations.ObjectType.Business), Business.Standard))
                    Dim docEform As Eform = bus.GetObjectItem(FBEnumerations.ObjectType.Eform, fbDocument.EformID)
                    If docEform.Type = FBEnumerations.EformType.Web Then
                        fbDocument.BinaryData = Encoding.UTF8.GetBytes(docEform.GetWebView(fbDocument.DocumentID, [String].Empty, [String].Empty, False, False, [String].Empty, False, True, False, True))
                    ElseIf docEform.Type = FBEnumerations.EformType.Structured Then
                        Dim docFile As File = bus.GetObjectItem(FBEnumerations.ObjectType.File, fbDocument.FileID)
                        Dim mergedDoc As Document = bus.MergeEform(docFile, fbDocument, docEform)
                        fbDocument.BinaryData = mergedDoc.BinaryData
                    End If

                End If
            End If
        Next

        ' Second pass over the same documents in their given order; pages marked for deletion
        ' produce no output and no CSV entry.
        For Each fbDocument As Document In fbDocs
            If fbDocument.SyncFlag <> FBEnumerations.ObjectSyncFlag.Delete Then

                ' Progress text uses the page name, or Divider-SortOrder when it has none, e.g.
                ' divider Invoices with sort order 3 gives Page : Invoices-3; DoEvents lets the
                ' Windows Forms message loop process pending messages so progress can show while
                ' packaging runs.
                RaiseEvent PackagingPage("Page : " & IIf(Not String.IsNullOrEmpty(fbDocument.Name), fbDocument.Name, fbDocument.Divider & "-" & fbDocument.SortOrder.ToString))
                System.Windows.Forms.Application.DoEvents()

                ' Pages with no data are loaded from PhysicalLocation when that file exists,
                ' otherwise populated from their source with annotations as requested; a load
                ' failure is wrapped in FBException and processing goes on.
                If fbDocument.BinaryData Is Nothing Then
                    Try
                        SkipLogEntry(fbDocument)

                        If Not String.IsNullOrEmpty(fbDocument.PhysicalLocation) AndAlso System.IO.File.Exists(fbDocument.PhysicalLocation) Then
                            fbDocument.LoadFromDisk(fbDocument.PhysicalLocation, False)
                        Else
                            fbDocument.PopulateDocument(includeAnnotations)
                        End If

                    Catch ex As Exception
                        Dim fbException As New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
                    End Try
                End If

                ' A page whose data is still missing after loading produces nothing further.
                If Not fbDocument.BinaryData Is Nothing Then

                    Dim docFile As File = files.FindFile(fbDocument.FileID)
                    If docFile Is Nothing Then
                        docFile = files.FindFile(fbDocument.FileID)
                    End If
                    files.WireChildren()

                    ' A page whose File is not found keeps the previous key and file, so its
                    ' outputs are named after the last file seen.
                    If fileID <> fbDocument.FileID AndAlso docFile IsNot Nothing Then
                        prevFileID = fileID
                        fileID = fbDocument.FileID
                        ' The key falls back from KeyVisualValue to KeyValue to Image and then
                        ' gets the File ID in brackets, so an empty KeyVisualValue, KeyValue 1234
                        ' and ID 7 give 1234(7).
                        key = docFile.KeyVisualValue
                        If key = "" Then key = docFile.KeyValue
                        If key = "" Then key = "Image"
                        key = key & "(" & docFile.ID.ToString() & ")"
                        merge = True
                    End If

                    ' Separator changes are detected without regard to case; the name part uses
                    ' the separator's NormalizedName when the project defines one, else the raw
                    ' name, and either way passes through MakeDirCompatible.
                    If separatorName.ToUpper() <> fbDocument.Separator.ToUpper() Then
                        prevSeparatorName = separatorName
                        separatorName = fbDocument.Separator
                        sepDirPart = MakeDirCompatible(separatorName)
                        If project IsNot Nothing Then
                            Dim sep As Separator = project.Separators.FindSeparator(separatorName)
                            If sep IsNot Nothing Then
                                If sep.NormalizedName <> "" Then
                                    sepDirPart = MakeDirCompatible(sep.NormalizedName)
                                End If
                            End If
                        End If
                        merge = True
                    End If

                    ' Divider changes follow the same rules as separators, with the divider's
                    ' NormalizedName taking priority for the name part.
                    If dividerName.ToUpper() <> fbDocument.Divider.ToUpper() Then
                        prevDividerName = dividerName
                        dividerName = fbDocument.Divider
                        divDirPart = MakeDirCompatible(dividerName)
                        If project IsNot Nothing Then
                            Dim div As Divider = project.Dividers.FindDivider(dividerName)
                            If div IsNot Nothing Then
                                If div.NormalizedName <> "" Then
                                    divDirPart = MakeDirCompatible(div.NormalizedName)
                                End If
                            End If
                        End If
                        merge = True
                    End If

                    ' A change of file, separator or divider closes the previous group. Example:
                    ' pages A and B are TIFFs of file 1234(7), separator S, divider D1, and page C
                    ' has divider D2; at C the group A, B is written as one file named 1234(7) - S
                    ' - D1.tif, assuming MakeDirCompatible leaves it unchanged, because
                    ' mergedTiffFileName still holds the name built on page B.
                    If merge AndAlso listTIFFs.Count > 0 Then

                        For Each doc In listTIFFs

                            ' Web eform pages in the group are re-rendered to HTML with a
                            ' different set of view flags than the first pass used.
                            If doc.EformID > 0 Then

                                Dim bus As Business.Standard = (TryCast(doc.FindParent(FBEnumerations.ObjectType.Business), Business.Standard))
                                Dim docEform As Eform = bus.GetObjectItem(FBEnumerations.ObjectType.Eform, doc.EformID)
                                If docEform.Type = FBEnumerations.EformType.Web Then
                                    doc.BinaryData = Encoding.UTF8.GetBytes((docEform.GetWebView(doc.DocumentID, "", "", False, False, "", False, False, False, False)))
                                End If
                            End If

                            ' Each grouped page is repopulated before output; annotations with
                            ' AnnotationID 0 are collected first and appended again after
                            ' PopulateDocument, so they stay on the page. Load failures are
                            ' wrapped in FBException and the page is still included.
                            Try
                                SkipLogEntry(doc)
                                Dim attachments As New List(Of Annotation)
                                For Each annot As Annotation In doc.Annotations
                                    If annot.AnnotationID = 0 Then attachments.Add(annot)
                                Next
                                doc.PopulateDocument(includeAnnotations)
                                For Each annot As Annotation In attachments
                                    doc.Annotations.Add(annot)
                                Next
                            Catch ex As Exception
                                Dim fbException As New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
                            End Try

                        Next

                        ' In PDF mode the group is split by File: each File in files that owns
                        ' some of the grouped pages gets one PDF, named from its key and the
                        ' previous separator and divider names as given rather than their
                        ' normalized forms, and files with no grouped pages are skipped.
                        If convertToPDF Then
                            tempPDFFName = String.Empty
                            For Each fl As File In files

                                Dim currentFile = fl
                                Dim images As New List(Of Document)()
                                images = listTIFFs.Where(Function(d) d.FileID = currentFile.FileID).ToList()
                                If Not images.Any() Then Continue For
                                ' Unlike the page key above, this key has no Image fallback and
                                ' takes FileID instead of ID.
                                Dim fileKey As String = currentFile.KeyVisualValue
                                If fileKey = "" Then fileKey = currentFile.KeyValue
                                fileKey += String.Format("({0})", currentFile.FileID)
                                tempPDFFName = MakeDirCompatible(fileKey & IIf(prevSeparatorName <> "", " - ", "") & prevSeparatorName & _
                                IIf(prevDividerName <> "", " - ", "") & prevDividerName & ".PDF")
                                SavetoPDF(images, System.IO.Path.Combine(System.IO.Path.GetTempPath, tempPDFFName), includeAnnotations)

                                ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                                files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, tempPDFFName)
                                ' Each PDF written here adds its own CSV entry, and all of them
                                ' share the same CSVLine row.
                                CSVData = CSVData & CSVLine & "," & Chr(34) & tempPDFFName & Chr(34)

                            Next
                        Else

                            ' Check any of the documents has annotation ono not before making merging documents.
                            '' Merging with annotation if any doc has annotation otherwise merging without annotation due to performance issues.
                            If listTIFFs.Any(Function(d) d.Annotations.Count > 0) Then
                                SaveToMultiPageTIFFwithAnnotation(listTIFFs, System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName), includeAnnotations)
                            Else
                                SaveToMultiPageTIFFwithoutAnnotation(listTIFFs, System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName))
                            End If

                            ' In TIFF mode the merged file is recorded once for the whole group,
                            ' with a single CSV entry.
                            ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                            files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName)
                            CSVData = CSVData & CSVLine & "," & Chr(34) & mergedTiffFileName & Chr(34)
                        End If

                        ' Clearing the list lets the current page start the next group when it is
                        ' added further down.
                        listTIFFs.Clear()

                    End If
                    ' Resetting merge here means only the first page of a new file, separator or
                    ' divider can trigger a flush.
                    merge = False
                    prevSeparatorName = separatorName
                    prevDividerName = dividerName

                    '' Make names for files to save documents.
                    PDFFName = MakeDirCompatible(key & IIf(sepDirPart <> "", " - ", "") & sepDirPart & _
                                IIf(divDirPart <> "", " - ", "") & divDirPart & ".PDF")
                    ' Every name is the key, then the separator part, then the divider part, each
                    ' joined by ' - ' only when not empty; for key 1234(7), separator S and no
                    ' divider the merged name is 1234(7) - S.tif, while per-page names add ' -
                    ' DocID' and the document ID before the extension.
                    mergedTiffFileName = MakeDirCompatible(key & IIf(sepDirPart <> "", " - ", "") & sepDirPart & _
                                IIf(divDirPart <> "", " - ", "") & divDirPart & ".tif")
                    ' TIFFFName keeps the document's own extension, so it serves as the name for
                    ' any page saved in its original format.
                    TIFFFName = MakeDirCompatible(key & IIf(sepDirPart <> "", " - ", "") & sepDirPart & _
                                IIf(divDirPart <> "", " - ", "") & divDirPart & " - DocID " & fbDocument.DocumentID.ToString() & "." & fbDocument.Extension)
                    FName = MakeDirCompatible(key & IIf(sepDirPart <> "", " - ", "") & sepDirPart & _
                                IIf(divDirPart <> "", " - ", "") & divDirPart & " - DocID " & fbDocument.DocumentID.ToString() & ".PDF")

                    Dim tempImage As Bitmap = Nothing
                    '' Handle tiff images here.
                    If "TIF,TIFF".Contains(fbDocument.Extension.ToUpper()) Then
                        ' TIFF-named data that starts with bytes 255, 216, 255, the JPEG
                        ' start-of-image marker, is wrapped by BuildJPEGTIFF into a new Document
                        ' carrying only the fields copied below, and the rest of this loop works
                        ' on that copy; the check reads three bytes, so it assumes data at least
                        ' that long.
                        If fbDocument.BinaryData(0) = 255 And fbDocument.BinaryData(1) = 216 And fbDocument.BinaryData(2) = 255 Then
                            Dim d As New Document()
                            d.Extension = fbDocument.Extension
                            d.Divider = fbDocument.Divider
                            d.Separator = fbDocument.Separator
                            d.DocumentID = fbDocument.DocumentID
                            d.FileID = fbDocument.FileID
                            d.Name = fbDocument.Name
                            d.Notes = fbDocument.Notes
                            d.Status = fbDocument.Status
                            d.PhysicalLocation = fbDocument.PhysicalLocation
                            d.BinaryData = FBImageUtility.BuildJPEGTIFF(fbDocument.BinaryData)
                            d.DocumentSize = d.BinaryData.Length
                            fbDocument = d
                        End If
                    End If

                    ' This row is built before this page's outputs are recorded, after any earlier
                    ' group was written. A merged group written at the next boundary pairs with
                    ' the row of its last page.
                    CSVLine = MakeCSVLine(project, docFile, fbDocument)

                    ''  if document is Tiff add it in list to make single PDF later.
                    If fbDocument.IsImage AndAlso fbDocument.IsTIFF Then

                        ' TIFF images always wait in the group to be merged, whatever convertToPDF
                        ' says; other images join the group only in PDF mode.
                        listTIFFs.Add(fbDocument)

                    ElseIf fbDocument.IsImage AndAlso convertToPDF Then

                        listTIFFs.Add(fbDocument)

                    ElseIf fbDocument.EformID > 0 AndAlso Not "PDF, DOC, DOCX, XLS, XLSX".Contains(fbDocument.Extension.ToUpper().Trim()) Then
                        ' Eform pages that are not PDF or Office files are written one by one: web
                        ' eforms always become a PDF named FName, structured eforms become a PDF
                        ' only in PDF mode and are otherwise saved as-is under TIFFFName.
                        Dim bus As Business.Standard = (TryCast(fbDocument.FindParent(FBEnumerations.ObjectType.Business), Business.Standard))
                        Dim docEform As Eform = bus.GetObjectItem(FBEnumerations.ObjectType.Eform, fbDocument.EformID)
                        If docEform.Type = FBEnumerations.EformType.Web Then

                            SavetoPDF(fbDocument, System.IO.Path.Combine(System.IO.Path.GetTempPath, FName))

                            ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                            files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, FName)
                            CSVData = CSVData & CSVLine & "," & Chr(34) & FName & Chr(34)
                        ElseIf docEform.Type = FBEnumerations.EformType.Structured Then

                            If convertToPDF Then
                                SavetoPDF(fbDocument, System.IO.Path.Combine(System.IO.Path.GetTempPath, FName))

                                ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                                files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, FName)
                                CSVData = CSVData & CSVLine & "," & Chr(34) & FName & Chr(34)
                            Else
                                If tempImage Is Nothing Then
                                    Dim fn = System.IO.Path.Combine(System.IO.Path.GetTempPath, TIFFFName)
                                    ' The output is recorded in the array and the CSV only when
                                    ' SaveToDisk reports success.
                                    If fbDocument.SaveToDisk(fn) Then
                                        ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                                        files_to_zip(UBound(files_to_zip)) = fn
                                        CSVData = CSVData & CSVLine & "," & Chr(34) & TIFFFName & Chr(34)
                                    End If
                                End If
                            End If
                        End If

                    ElseIf "DOC, DOCX, HTM, HTML".Contains(fbDocument.Extension.ToUpper().Trim()) AndAlso convertToPDF Then
                        ' Word and HTML pages become a per-page PDF only in PDF mode; otherwise
                        ' they fall through to the last branch and are saved unchanged.
                        SavetoPDF(fbDocument, System.IO.Path.Combine(System.IO.Path.GetTempPath, FName))
                        ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                        files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, FName)
                        CSVData = CSVData & CSVLine & "," & Chr(34) & FName & Chr(34)
                    ElseIf fbDocument.IsText AndAlso convertCOLDtoTIFF Then
                        ' Text pages with COLD conversion are rendered, together with the overlays
                        ' loaded for this document ID, into a TIFF in the temp folder; a clone is
                        ' then loaded from that TIFF and joins the image group, so it ends up in
                        ' the merged TIFF or PDF rather than as a separate output.
                        Dim occol As New OverlayCollection()
                        occol.Filter.DocumentID = fbDocument.DocumentID
                        fbDocument.GetCollection(occol)

                        Dim tl As New List(Of Document)()
                        tl.Add(fbDocument)
                        '' Create multipage tiff with annotation
                        Dim FileName = MakeDirCompatible([String].Format("{0}-{1}.TIFF", fbDocument.Divider, fbDocument.DocumentID))
                        Dim fullFileName = SaveToMultiPageTIFFwithAnnotation(tl, Path.Combine(Path.GetTempPath, FileName))
                        ' Create image document from the tiff.
                        Dim d As Document = CType(fbDocument.Clone(), Document)
                        d.LoadFromDisk(fullFileName, True)
                        ' Added to list so that it generates PDF with annotation.
                        listTIFFs.Add(d)

                    Else
                        ' Any other page is written in its original format under TIFFFName; a
                        ' failed save leaves no array entry and no CSV entry for it.
                        If tempImage Is Nothing Then
                            Dim fn = System.IO.Path.Combine(System.IO.Path.GetTempPath, TIFFFName)
                            If fbDocument.SaveToDisk(fn) Then
                                ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                                files_to_zip(UBound(files_to_zip)) = fn
                                CSVData = CSVData & CSVLine & "," & Chr(34) & TIFFFName & Chr(34)
                            End If
                        End If
                    End If

                End If
            End If

        Next

        ' After the last page the open group is written as at a boundary, except that PDF names
        ' use the current normalized separator and divider parts and the merged TIFF uses the name
        ' built on the final page; CSVLine here is the final page's row.
        If listTIFFs.Count > 0 Then

            For Each doc In listTIFFs

                If doc.EformID > 0 Then

                    Dim bus As Business.Standard = (TryCast(doc.FindParent(FBEnumerations.ObjectType.Business), Business.Standard))
                    Dim docEform As Eform = bus.GetObjectItem(FBEnumerations.ObjectType.Eform, doc.EformID)
                    If docEform.Type = FBEnumerations.EformType.Web Then
                        doc.BinaryData = Encoding.UTF8.GetBytes((docEform.GetWebView(doc.DocumentID, "", "", False, False, "", False, False, False, False)))
                    End If

                End If

                Try
                    SkipLogEntry(doc)

                    Dim attachments As New List(Of Annotation)
                    For Each annot As Annotation In doc.Annotations
                        If annot.AnnotationID = 0 Then attachments.Add(annot)
                    Next

                    doc.PopulateDocument(includeAnnotations)

                    For Each annot As Annotation In attachments
                        doc.Annotations.Add(annot)
                    Next

                Catch ex As Exception
                    Dim fbException As New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex, Nothing)
                End Try
            Next

            If convertToPDF Then
                tempPDFFName = String.Empty
                For Each fl As File In files

                    Dim currentFile = fl
                    Dim images As New List(Of Document)()
                    images = listTIFFs.Where(Function(d) d.FileID = currentFile.FileID).ToList()
                    If Not images.Any() Then Continue For
                    ' Reusing key is harmless here because every page has already been handled.
                    key = currentFile.KeyVisualValue
                    If key = "" Then key = currentFile.KeyValue
                    key += String.Format("({0})", currentFile.FileID)
                    tempPDFFName = MakeDirCompatible(key & IIf(sepDirPart <> "", " - ", "") & sepDirPart & _
                    IIf(divDirPart <> "", " - ", "") & divDirPart & ".PDF")
                    SavetoPDF(images, System.IO.Path.Combine(System.IO.Path.GetTempPath, tempPDFFName), includeAnnotations)

                    ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                    files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, tempPDFFName)
                    CSVData = CSVData & CSVLine & "," & Chr(34) & tempPDFFName & Chr(34)

                Next
            Else

                ' Check any of the documents has annotation ono not before making merging documents.
                '' Merging with annotation if any doc has annotation otherwise merging without annotation due to performance issues.
                If listTIFFs.Any(Function(d) d.Annotations.Count > 0) Then
                    SaveToMultiPageTIFFwithAnnotation(listTIFFs, System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName), includeAnnotations)
                Else
                    SaveToMultiPageTIFFwithoutAnnotation(listTIFFs, System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName))
                End If

                ReDim Preserve files_to_zip(UBound(files_to_zip) + 1)
                files_to_zip(UBound(files_to_zip)) = System.IO.Path.Combine(System.IO.Path.GetTempPath, mergedTiffFileName)
                CSVData = CSVData & CSVLine & "," & Chr(34) & mergedTiffFileName & Chr(34)
            End If
        End If

        ' The CSV is written only when it has at least one entry; a leading CR LF pair is dropped
        ' so the file does not start with a blank line, and delete or write failures are wrapped
        ' in FBException without stopping the packaging.
        If includeCSV AndAlso CSVData <> "" Then
            If CSVData.StartsWith(vbCrLf) Then CSVData = CSVData.Substring(2)
            If System.IO.File.Exists(CSVFName) Then
                Try
                    System.IO.File.Delete(CSVFName)
                Catch ex As Exception
                    Dim fbException As New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                End Try
            End If
            Try
                System.IO.File.WriteAllText(CSVFName, CSVData)
            Catch ex As Exception
                Dim fbException As New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
            End Try
        End If

        If zipContents Then
            ' The archive goes to Attachments.zip in the temp folder; any older copy is deleted
            ' first, and a non-empty password selects the protected zip call.
            Dim f As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, "Attachments.zip")
            If System.IO.File.Exists(f) Then
                Try
                    System.IO.File.Delete(f)
                Catch ex As Exception
                    Dim fbException As New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                End Try
            End If

            If password <> String.Empty Then
                ZIPPagesWithPassword(files_to_zip, f, password)
            Else
                ZIPPages(files_to_zip, f)
            End If

            ' After zipping, every listed source file is deleted, including the CSV; slot 0 is
            ' skipped because VB compares Nothing as equal to an empty string.
            For i As Integer = 0 To UBound(files_to_zip)
                If files_to_zip(i) <> "" Then
                    Try
                        System.IO.File.Delete(files_to_zip(i))
                    Catch ex As Exception
                        Dim fbException As New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
                    End Try
                End If
            Next

            ' When zipping, the caller gets a two-slot array with slot 0 empty and the archive
            ' path in slot 1; without zipping it gets slot 0 empty, the CSV path in slot 1 when
            ' requested, and then the output paths.
            ReDim files_to_zip(1)
            files_to_zip(1) = f
        End If

        Return files_to_zip
    End Function
End Class
