''' <summary>
''' Clones a project's definitions and its files into an archive data store in a chosen folder, then
''' puts the application's DLLs and a viewer program beside it. One method does the work from top to
''' bottom. It builds a data layer for the folder, checks the machine's IP range and finds or
''' creates the matching project. It then clones fields, separators, dividers, optional eforms and
''' overlays, and finally each file with its CARs, extra data, documents, annotations and eform
''' data. Paired events fire around each fill so handlers can inspect or change the source
''' collections, while CreateStatus and CreateProgress report progress. The connection is closed and
''' set read-only in a Finally block even when a step throws.
''' </summary>
Friend Class ArchiveCreation

#Region " Public Events "
    Public Event CreateStatus(ByVal InText As String)
    ''' <summary>
    ''' Percent is the share of steps done out of a total counted before the file loop, where each
    ''' file is one step and each of its documents is one more.
    ''' </summary>
    Public Event CreateProgress(ByVal Percent As Integer)
    ''' <summary>
    ''' Each _Before event is raised before the source collection is filled (if it is not filled
    ''' yet), and each _After event is raised after the fill, so only _After handlers are sure to
    ''' see what will be cloned.
    ''' </summary>
    Public Event AddFields_Before(ByVal Fields As FieldCollection)
    Public Event AddFields_After(ByVal Fields As FieldCollection)
    Public Event AddSeparators_Before(ByVal Separators As SeparatorCollection)
    Public Event AddSeparators_After(ByVal Separators As SeparatorCollection)
    Public Event AddDividers_Before(ByVal Dividers As DividerCollection)
    Public Event AddDividers_After(ByVal Dividers As DividerCollection)
    Public Event AddOverlays_Before(ByVal Overlays As OverlayCollection)
    Public Event AddOverlays_After(ByVal Overlays As OverlayCollection)
    Public Event AddEforms_Before(ByVal Eforms As EformCollection)
    Public Event AddEforms_After(ByVal Eforms As EformCollection)
    Public Event AddFile(ByVal File As File)
    ''' <summary>
    ''' In the per-file events, File is the new clone in the archive, while the collection passed is
    ''' still the source file's.
    ''' </summary>
    Public Event AddCars_Before(ByVal File As File, ByVal CARs As CARCollection)
    Public Event AddCars_After(ByVal File As File, ByVal CARs As CARCollection)
    Public Event AddExtraData_Before(ByVal File As File, ByVal ExtraData As ExtraDataCollection)
    Public Event AddExtraData_After(ByVal File As File, ByVal ExtraData As ExtraDataCollection)
    Public Event AddDocuments_Before(ByVal File As File, ByVal Documents As DocumentCollection)
    Public Event AddDocuments_After(ByVal File As File, ByVal Documents As DocumentCollection)
    ''' <summary>
    ''' Document here is the source document; these two events surround the save of its clone.
    ''' </summary>
    Public Event AddDocument_Before(ByVal File As File, ByVal Document As Document)
    Public Event AddDocument_After(ByVal File As File, ByVal Document As Document)
    ''' <summary>
    ''' Document is the archive clone, while the collection belongs to the source document.
    ''' </summary>
    Public Event AddAnnotations_Before(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)
    Public Event AddAnnotations_After(ByVal File As File, ByVal Document As Document, ByVal Annotations As AnnotationCollection)
    Public Event AddEformData_Before(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)
    Public Event AddEformData_After(ByVal File As File, ByVal Document As Document, ByVal EformData As EformDataCollection)
    Public Event AddEformDetail_Before(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)
    Public Event AddEformDetail_After(ByVal File As File, ByVal Document As Document, ByVal EformDetail As EformDetailCollection)
    ''' <summary>
    ''' DateCreated is raised while the data layer is still in its initial state; BusinessCreated is
    ''' raised only after the IP check passes.
    ''' </summary>
    Public Event DateCreated(ByVal FBD As Data.BaseData)
    Public Event BusinessCreated(ByVal FBB As Business.BaseBusiness)
#End Region

#Region " Public Procedures "
    Public Sub CreateArchive(ByVal ArchiveFolder As String, ByVal ArchiveProject As Project)
        ' This shortcut turns on merging and includes annotation, eform and CAR data.
        CreateArchive(ArchiveFolder, ArchiveProject, True, True, True, True)
    End Sub

    Public Sub CreateArchive(ByVal ArchiveFolder As String, ByVal ArchiveProject As Project, ByVal EnableMerge As Boolean, ByVal IncludeAnnotationData As Boolean, ByVal IncludeEformData As Boolean, ByVal IncludeCARData As Boolean)
        ' Later paths are built by plain concatenation, so the trailing backslash matters:
        ' "C:\Arc" becomes "C:\Arc\" and "ArchiveViewer.exe" then lands inside the folder.
        If Not ArchiveFolder.EndsWith("\") Then ArchiveFolder = ArchiveFolder & "\"
        RaiseEvent CreateStatus("Creating Folder")
        If Not IO.Directory.Exists(ArchiveFolder) Then IO.Directory.CreateDirectory(ArchiveFolder)
        Dim bd As Data.BaseData = FBFunctions.AutoData("", ArchiveFolder)
        RaiseEvent DateCreated(bd)
        ' The data layer stays writable only while the archive is built; the Finally block sets it
        ' back to read-only.
        bd.IsReadOnly = False
        Dim bb As New Business.Standard(bd)
        ' The IP check runs before any connection is opened, so a refused machine returns with
        ' only the folder created and nothing to close.
        If Not bb.IsIPAddressInRange Then
            MessageBox.Show("Access Denied: The IP address of this machine does not fall under valid IP range. Contact your Administrator.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        RaiseEvent BusinessCreated(bb)

        ' The connection is opened before the Try, so the Finally block only closes a connection
        ' that was actually opened.
        bd.OpenConnection()
        Try
        bb.Login("", "")
        RaiseEvent CreateStatus("Finding Project in Archive")
        ' The archive is searched by the source project's ID. If nothing is found, or the name
        ' found differs when case is ignored, a clone is added and saved. For example, ID 7 named
        ' "Claims" matches "CLAIMS" and the archived project is reused.
        bb.Projects.Filter.ProjectID = ArchiveProject.ID
        bb.Projects.Fill()
        Dim pr As Project
        If bb.Projects.Count = 0 OrElse bb.Projects(0).Name.ToUpper <> ArchiveProject.Name.ToUpper Then
            pr = ArchiveProject.Clone
            bb.Projects.Add(pr)
            RaiseEvent CreateStatus("Saving Project to Archive - " & pr.Name)
            pr.Save()
        Else
            pr = bb.Projects(0)
        End If

        RaiseEvent CreateStatus("Filling Fields")
        RaiseEvent AddFields_Before(ArchiveProject.Fields)
        ' The Filled check avoids reloading collections a caller already filled. Every clone below
        ' is added to pr before it is saved.
        If Not ArchiveProject.Fields.Filled Then ArchiveProject.Fields.Fill()
        RaiseEvent AddFields_After(ArchiveProject.Fields)
        For Each fld As Field In ArchiveProject.Fields
            Dim fldx As Field = fld.Clone
            pr.Fields.Add(fldx)
            RaiseEvent CreateStatus("Saving Field to Archive - " & fldx.Name)
            fldx.Save()
        Next

        RaiseEvent CreateStatus("Filling Separators")
        RaiseEvent AddSeparators_Before(ArchiveProject.Separators)
        If Not ArchiveProject.Separators.Filled Then ArchiveProject.Separators.Fill()
        RaiseEvent AddSeparators_After(ArchiveProject.Separators)
        For Each sept As Separator In ArchiveProject.Separators
            ' A separator that fails to clone or save is skipped without notice, so the loop
            ' continues and that separator is absent from the archive.
            Try
                Dim sepx As Separator = sept.Clone
                pr.Separators.Add(sepx)
                RaiseEvent CreateStatus("Saving Separator to Archive - " & sepx.Name)
                sepx.Save()
            Catch
                ' just incase the SuperSeparator was not created in this new Project yet
            End Try
        Next

        RaiseEvent CreateStatus("Filling Dividers")
        RaiseEvent AddDividers_Before(ArchiveProject.Dividers)
        If Not ArchiveProject.Dividers.Filled Then ArchiveProject.Dividers.Fill()
        RaiseEvent AddDividers_After(ArchiveProject.Dividers)
        For Each dive As Divider In ArchiveProject.Dividers
            Dim divex As Divider = dive.Clone
            pr.Dividers.Add(divex)
            RaiseEvent CreateStatus("Saving Divider to Archive - " & divex.Name)
            divex.Save()
        Next

        ' Eform definitions are copied only when eform data is included.
        If IncludeEformData Then

            RaiseEvent CreateStatus("Filling Eforms")
            RaiseEvent AddEforms_Before(ArchiveProject.Eforms)
            If Not ArchiveProject.Eforms.Filled Then ArchiveProject.Eforms.Fill()
            RaiseEvent AddEforms_After(ArchiveProject.Eforms)
            For Each efrm As Eform In ArchiveProject.Eforms
                ' A failed PopulateEform is printed and rethrown, so no empty form clone is saved.
                Try
                    efrm.PopulateEform()
                Catch ex As Exception
                    Debug.Print(ex.Message)
                    Throw
                End Try
                Dim efrmx As Eform = efrm.Clone
                pr.Eforms.Add(efrmx)
                RaiseEvent CreateStatus("Saving Form to Archive - " & efrmx.Name)
                efrmx.Save()
                ' Both the clone's and the source's content are cleared after the save, releasing
                ' form content before the next form.
                efrmx.BinaryData = Nothing
                efrm.BinaryData = Nothing
            Next

        End If

        RaiseEvent CreateStatus("Filling Overlays")
        RaiseEvent AddOverlays_Before(ArchiveProject.Overlays)
        If Not ArchiveProject.Overlays.Filled Then ArchiveProject.Overlays.Fill()
        RaiseEvent AddOverlays_After(ArchiveProject.Overlays)
        For Each over As Overlay In ArchiveProject.Overlays
            ' Overlays are populated, saved and cleared the same way as eforms, but there is no
            ' catch here, so a failure goes straight to the Finally block.
            over.PopulateOverlay()
            Dim overx As Overlay = over.Clone
            pr.Overlays.Add(overx)
            RaiseEvent CreateStatus("Saving Overlay to Archive - " & overx.Name)
            overx.Save()
            overx.BinaryData = Nothing
            over.BinaryData = Nothing
        Next

        ' tdd counts every file once plus its documents; for example, two files with 3 and 5
        ' documents give 10. Documents are filled here so the counts are known.
        Dim tdd As Integer = 0

        For Each fl As File In ArchiveProject.Files
            If Not fl.Documents.Filled Then fl.Documents.Fill()
            tdd += 1
            tdd += fl.Documents.Count
        Next

        RaiseEvent CreateStatus("Processing Files")
        Dim ctd As Integer = 0

        ' ctd counts the file step and then each document. With tdd 10, the first file reports 10,
        ' its documents 20, 30 and 40, and the second file reports 50, then 60 through 100.
        For Each fl As File In ArchiveProject.Files
            ctd += 1
            RaiseEvent CreateProgress((ctd / tdd) * 100)
            Dim flg As File = fl.Clone
            RaiseEvent AddFile(flg)
            pr.Files.Add(flg)
            RaiseEvent CreateStatus("Saving File to Archive - " & flg.KeyValue)
            ' With merging off, the clone's save style is forced to NewFile; otherwise it keeps
            ' whatever style it had.
            If Not EnableMerge Then flg.SaveStyle = FBEnumerations.FileSaveStyle.NewFile
            flg.Save()
            If IncludeCARData Then
                RaiseEvent CreateStatus("Filling CAR for File " & fl.ID.ToString)
                RaiseEvent AddCars_Before(flg, fl.CARs)
                If Not fl.CARs.Filled Then fl.CARs.Fill()
                RaiseEvent AddCars_After(flg, fl.CARs)
                For Each dcar As CAR In fl.CARs
                    Dim car As CAR = dcar.Clone
                    flg.CARs.Add(car)
                    RaiseEvent CreateStatus("Saving CAR to Archive - " & car.ID)
                    car.Save()
                Next
            End If
            ' A file's ExtraData is gated by the eform flag, not by a flag of its own.
            If IncludeEformData Then
                RaiseEvent CreateStatus("Filling ExtraData for File " & fl.ID.ToString)
                RaiseEvent AddExtraData_Before(flg, fl.ExtraData)
                If Not fl.ExtraData.Filled Then fl.ExtraData.Fill()
                RaiseEvent AddExtraData_After(flg, fl.ExtraData)
                For Each dEformData As ExtraData In fl.ExtraData
                    Dim EformData As ExtraData = dEformData.Clone
                    flg.ExtraData.Add(EformData)
                    RaiseEvent CreateStatus("Saving ExtraData to Archive - " & EformData.ID)
                    EformData.Save()
                Next
            End If

            RaiseEvent CreateStatus("Filling Documents for File " & fl.ID.ToString)
            RaiseEvent AddDocuments_Before(flg, fl.Documents)
            If Not fl.Documents.Filled Then fl.Documents.Fill()
            ' Documents are sorted before cloning so they reach the archive in that order, and c
            ' below relies on indexing fl.Documents in the same order as this loop.
            fl.Documents.Sort("CustomSort")
            RaiseEvent AddDocuments_After(flg, fl.Documents)

            Dim c As Integer = 0
            For Each dd As Document In fl.Documents
                RaiseEvent CreateStatus("Populating Document " & dd.ID.ToString)
                ctd += 1
                RaiseEvent CreateProgress((ctd / tdd) * 100)
                'ADDED to try and catch Exporting eform and appended pdf
                Try


                    ' When eform data is excluded, an eform document is not populated at all, so
                    ' it is saved below only if its BinaryData is already set.
                    If dd.EformID > 0 Then
                        If IncludeEformData Then
                            dd.PopulateDocument(True)
                            If dd.IsWebEform Then
                                ' The eform is reloaded by ID with caching off, and the first
                                ' match is used.
                                ArchiveProject.Eforms.Filter.Cache = False
                                ArchiveProject.Eforms.Filter.EformID = dd.EformID
                                ArchiveProject.Eforms.Fill()
                                Dim ef As Eform = ArchiveProject.Eforms(0)

                                If (ef.Type = FBEnumerations.EformType.Structured) Then
                                    ' Structured forms are merged into the cloned file by the
                                    ' business layer. Other types have their web view encoded as
                                    ' UTF-8 bytes, and those bytes become the document's content.
                                    bb.MergeEform(flg, dd, ef)
                                Else

                                    Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(ef.GetWebView(dd.DocumentID, "", "", False, False, "", False, False, False, False))
                                    Try
                                        Dim filenamex As String = dd.Name()
                                        If (String.IsNullOrEmpty(filenamex)) Then
                                            filenamex = dd.DocumentID
                                        End If

                                        dd.BinaryData = bytes
                                    Catch ex As Exception
                                        Throw ex
                                    End Try
                                End If

                            End If

                            ' EformID is reset on the source before it is cloned, so the archived
                            ' clone carries EformID 0.
                            dd.EformID = 0
                        End If

                    Else
                        dd.PopulateDocument(True)
                    End If
                Catch ex As Exception

                    Throw ex

                End Try
                'END OF ADDED
                Dim d As Document = dd.Clone
                ' LockedBy is cleared so the archived copy does not keep the source's lock.
                d.LockedBy = Nothing
                flg.Documents.Add(d)
                RaiseEvent CreateStatus("Saving Document to Archive - " & d.ID)
                ' With merging off, documents are saved with SkipRevision.
                If Not EnableMerge Then d.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                RaiseEvent AddDocument_Before(flg, dd)
                ' dSaved is taken before the save. A document without content is added to the
                ' archived file but never saved, and its annotations are skipped, while its eform
                ' data below is still copied.
                Dim dSaved As Boolean = d.BinaryData IsNot Nothing
                Try
                    If d.BinaryData IsNot Nothing Then d.Save()
                Catch ex As Exception
                    Throw ex
                End Try
                RaiseEvent AddDocument_After(flg, dd)

                ' Content is cleared on both copies once saved, so a file with many documents does
                ' not hold them all in memory.
                d.BinaryData = Nothing
                dd.BinaryData = Nothing

                If IncludeAnnotationData AndAlso dSaved Then
                    If dd.Annotations IsNot Nothing Then
                        RaiseEvent CreateStatus("Filling Annotations " & dd.ID.ToString)
                        RaiseEvent AddAnnotations_Before(flg, d, dd.Annotations)
                        If Not dd.Annotations.Filled Then dd.Annotations.Fill()
                        RaiseEvent AddAnnotations_After(flg, d, dd.Annotations)
                        For Each dAnnotation As Annotation In dd.Annotations
                            Dim Annotation As Annotation = dAnnotation.Clone
                            d.Annotations.Add(Annotation)
                            RaiseEvent CreateStatus("Saving Annotation to Archive - " & Annotation.ID)
                            Annotation.Save()
                        Next
                    End If
                End If

                If IncludeEformData Then
                    If dd.EformData IsNot Nothing Then
                        RaiseEvent CreateStatus("Filling EformData " & dd.ID.ToString)
                        RaiseEvent AddEformData_Before(flg, d, dd.EformData)
                        If dd.EformData IsNot Nothing Then
                            If Not dd.EformData.Filled Then dd.EformData.Fill()
                        End If

                        RaiseEvent AddEformData_After(flg, d, dd.EformData)
                        ' Eform data clones are only added in this loop; they are written together
                        ' by Sync rather than by one Save each.
                        For Each ded As EformData In dd.EformData
                            Dim ed As EformData = ded.Clone
                            d.EformData.Add(ed)
                        Next
                        RaiseEvent CreateStatus("Saving EformData to Archive - " & dd.ID)
                        ' A failed sync of form data is rethrown, so it is not lost without notice.
                        Try
                            d.EformData.Sync()
                        Catch ex As Exception
                            Throw
                        End Try

                        RaiseEvent CreateStatus("Filling EformDetails " & dd.ID.ToString)
                        RaiseEvent AddEformDetail_Before(flg, d, dd.EformDetails)
                        If Not dd.EformDetails.Filled Then dd.EformDetails.Fill()
                        RaiseEvent AddEformDetail_After(flg, d, dd.EformDetails)
                        ' Eform details follow the same pattern: clones are added here and written
                        ' as a batch by Sync.
                        For Each dedt As EformDetail In dd.EformDetails
                            Dim edt As EformDetail = dedt.Clone
                            d.EformDetails.Add(edt)
                        Next
                        RaiseEvent CreateStatus("Saving EformDetails to Archive - " & dd.ID)
                        Try
                            ' Detail sync failures are rethrown in the same way.
                            d.EformDetails.Sync()
                        Catch ex As Exception
                            Throw
                        End Try
                    End If
                End If



                ' The clone and the source document at index c are disposed; c advances once per
                ' iteration, so it always points at dd. The forced collections of generations 0
                ' and 2 and the wait for finalizers after every document keep memory low on large
                ' files, at the cost of speed.
                d.Dispose()
                d = Nothing
                fl.Documents(c).Dispose()
                c += 1
                dd = Nothing
                System.GC.Collect(0, System.GCCollectionMode.Forced)
                System.GC.Collect(2, System.GCCollectionMode.Forced)
                System.GC.WaitForPendingFinalizers()
            Next
        Next
        ' This status is reached only when no step threw; the Finally block below runs either way.
        RaiseEvent CreateStatus("Closing Archive Data Connector")
        Finally
            ' The connection is closed and the data layer set back to read-only even after a
            ' failure.
            bd.CloseConnection()
            bd.IsReadOnly = True
        End Try
        ' Every DLL in the application's folder is copied into the archive, overwriting any copy
        ' already there, so the viewer can load them.
        Dim vals() As String = IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.dll")
        For Each fil In vals
            IO.File.Copy(fil, ArchiveFolder & "\" & IO.Path.GetFileName(fil), True)
        Next
        ' The viewer and its config are written from resources only when the exe is missing, so
        ' running again into the same folder keeps the existing viewer while the DLLs are
        ' refreshed.
        If Not IO.File.Exists(ArchiveFolder & "ArchiveViewer.exe") Then
            RaiseEvent CreateStatus("Copying ArchiveViewer.exe")
            FBFunctions.WriteFile(ArchiveFolder & "ArchiveViewer.exe", My.Resources.ArchiveViewer)
            ' The viewer's own .config (its binding redirects for the DLLs copied above) goes beside it.
            FBFunctions.WriteFile(ArchiveFolder & "ArchiveViewer.exe.config", My.Resources.ArchiveViewerConfig)
        End If
        ' This completion status is reached only when nothing above threw.
        RaiseEvent CreateStatus("Archive Creation Complete")
    End Sub
#End Region

End Class
