' Implements the iDocView operations of DocView, a user control that shows a document in one of
' three ways: through a hosted view plugin, through PictureBox1 for images, or through an embedded
' web browser for other files. Nearly every public method checks m_ViewPlugin first and delegates
' to it. It uses its own image or browser handling only when no plugin is loaded. Image state
' lives in m_OrigBitmap: the thumbnail handler and ShowDocNotFoundImage fill it, and GetBITMAP,
' AnnoBurnIn and UpdateDocument read it back. m_FileName names the temp copy used by the browser,
' shell and save paths, and ClearData runs CloseDocument before releasing everything the control
' holds.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Principal
Imports System.Threading
Imports Core.DAL
Imports Core.Models
Imports Core.Models.Lookups
Imports Core.Models.Relations
Imports JalneVan.Kernel.Common

Namespace Viewers
    Partial Public Class DocView
        Inherits UserControl
        Implements Interfaces.iDocView

#Region " Items and members "

        ''' <summary>
        ''' Turns an eform-generated document into a normal one by merging its eform into it, and
        ''' only for non-web eforms whose status is still EformGenerated. The merged bytes replace
        ''' BinaryData and the status becomes Active, so a later call skips the merge. The save uses
        ''' SkipRevision so the merge does not add a revision.
        ''' </summary>
        Private Sub MergeIfEFormGeneratedDocuments()
            If m_Document.IsWebEform = False AndAlso m_Document.EformID <> 0 AndAlso m_Document.Status = FBEnumerations.DocumentStatus.EformGenerated Then
                Try
                    RaiseEvent StatusChanged("Merging Form")
                    If FBBusiness IsNot Nothing Then
                        ' Progress from the merge is routed to MergeStatus only for the length of
                        ' this call; the Finally block detaches it, so repeated merges do not
                        ' stack duplicate handlers.
                        AddHandler FBBusiness.MergeProgress, AddressOf MergeStatus

                        Dim file = m_Document.FindParent(FBEnumerations.ObjectType.File)
                        Dim eformItem = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, m_Document.EformID), Eform)
                        Dim docEform = FBBusiness.MergeEform(file, m_Document, eformItem)
                        m_Document.BinaryData = docEform.BinaryData
                        m_Document.Status = FBEnumerations.DocumentStatus.Active
                        m_Document.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                        Try
                            ' A failed save is only logged, with a timestamp built from the given
                            ' format string. The document in memory keeps the merged data and
                            ' "Merge Complete" is still raised.
                            m_Document.Save(True)
                        Catch ex As Exception
                            FBBusiness.LogException(FBEnumerations.ErrorCodes.Document_Commit_Error, ex, ex.StackTrace, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
                        End Try

                        RaiseEvent StatusChanged("Merge Complete")
                    End If
                Catch ex As Exception
                    ' Any failure in finding the parent file, loading the eform or merging ends
                    ' here. The document is left as it was before the merge.
                    RaiseEvent StatusChanged("Merge Error")
                Finally
                    If FBBusiness IsNot Nothing Then RemoveHandler FBBusiness.MergeProgress, AddressOf MergeStatus
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Loads the page that matches the clicked thumbnail. Thumbnail positions are zero-based
        ''' and m_CurrentPage is one-based: the first thumbnail has Index 0, which gives page 1 and
        ''' active frame 0.
        ''' </summary>
        Private Sub lstThumbs_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstThumbs.SelectedIndexChanged
            If lstThumbs.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            Dim index As Integer = 0
            Try
                index = Integer.Parse(CStr(lstThumbs.SelectedItems(0).Index + 1))
            Catch
                Exit Sub
            End Try

            m_CurrentPage = index

            ' Expands the split container's first panel, which ShowDocNotFoundImage and
            ' ShellDocument collapse, so the thumbnail list shows again.
            SplitContainer1.Panel1Collapsed = False

            RaiseEvent DocumentShowStart()
            UseWaitCursor = True

            Try

                ' The whole document bitmap is fetched without annotations and only the selected
                ' frame is kept. The page is re-encoded into a memory TIFF, so m_OrigBitmap ends
                ' up as a single-page image rather than the full multi-frame source.
                Dim bmp As Bitmap = m_Document.GetBITMAP(False)
                Dim mCurrentDimension As New FrameDimension(bmp.FrameDimensionsList(0))
                bmp.SelectActiveFrame(mCurrentDimension, m_CurrentPage - 1)
                Dim tiffEncoder As ImageCodecInfo = FBImaging.GetEncoderInfo("image/tiff")
                Dim encoder2 As New EncoderParameters(1)
                ' One-bit black and white pages get CCITT4 compression and all other pixel formats
                ' get LZW.
                If bmp.PixelFormat = PixelFormat.Format1bppIndexed Then
                    encoder2.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionCCITT4))
                Else
                    encoder2.Param(0) = New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionLZW))
                End If
                Dim stm As New MemoryStream 'The MemoryStream to hold the compressed Image
                bmp.Save(stm, tiffEncoder, encoder2)
                stm.Position = 0
                ' PictureBox1 gets a blank bitmap with the page's dimensions, while m_OrigBitmap
                ' holds the actual page content decoded from the stream.
                PictureBox1.Image = New Bitmap(bmp.Width, bmp.Height)
                m_OrigBitmap = New Bitmap(stm)
                PictureBox1.Visible = True
                picResize.BringToFront()
                ZoomToWidth()

                stm.Dispose()
                RaiseEvent DocumentShowComplete()
                ' Forwards the original sender and arguments so outside listeners see the
                ' selection change only after the page has loaded without error.
                RaiseEvent lstThumbsSelectedIndexChanged(sender, e)

            Catch ex As Exception
                RaiseEvent DocumentShowError(ex)
            End Try

            UseWaitCursor = False

        End Sub

        ''' <summary>
        ''' Makes the resolution square by scaling the larger-resolution axis down to the smaller
        ''' one. For 100 dpi horizontal and 200 dpi vertical, the width stays the same and the
        ''' height is halved, both at 100 dpi. Anything above 300 dpi is then resampled to 300: a
        ''' 2400 pixel wide page at 600 dpi becomes 1200 pixels.
        ''' </summary>
        Private Sub DrawImage(ByVal bmp As Bitmap)

            If bmp.VerticalResolution <> bmp.HorizontalResolution Then
                Dim RevisedResolution As Single
                If bmp.VerticalResolution > bmp.HorizontalResolution Then
                    RevisedResolution = bmp.HorizontalResolution
                Else
                    RevisedResolution = bmp.VerticalResolution
                End If
                Dim objBitmap As New Bitmap(bmp, bmp.Width / (bmp.HorizontalResolution / RevisedResolution), bmp.Height / (bmp.VerticalResolution / RevisedResolution))
                objBitmap.SetResolution(RevisedResolution, RevisedResolution)
                Dim objGraphics As Graphics = Graphics.FromImage(objBitmap)
                objGraphics.DrawImage(bmp, 0, 0, objBitmap.Width, objBitmap.Height)
                objGraphics.Dispose()
                bmp = objBitmap

            End If

            If bmp.VerticalResolution > 300.0F OrElse bmp.HorizontalResolution > 300.0F Then
                Dim maxScale As Single = 300.0F
                Dim objBitmap As New Bitmap(bmp, bmp.Width / (bmp.HorizontalResolution / maxScale), bmp.Height / (bmp.VerticalResolution / maxScale))
                objBitmap.SetResolution(maxScale, maxScale)
                Dim objGraphics As Graphics = Graphics.FromImage(objBitmap)
                objGraphics.DrawImage(bmp, 0, 0, objBitmap.Width, objBitmap.Height)
                objGraphics.Dispose()
                bmp = objBitmap
            End If

            ' Only the dimensions of the adjusted bitmap reach PictureBox1, as a blank bitmap of
            ' that size.
            PictureBox1.Image = New Bitmap(bmp.Width, bmp.Height)

        End Sub

        ''' <summary>
        ''' Decodes the document's raw bytes straight into a bitmap and shows it using the zoom mode
        ''' chosen in m_InitZoom, with ZoomToHeight for any other value. If decoding fails, the
        ''' layout, Enabled state and wait image are restored, because a caller may have suspended
        ''' or disabled them, and an error is raised instead.
        ''' </summary>
        Private Sub ShowDocNotFoundImage()

            Dim newBMP As Bitmap = Nothing
            Try
                Dim ms As New MemoryStream(m_Document.BinaryData.Length)
                ms.Write(m_Document.BinaryData, 0, m_Document.BinaryData.Length)
                ms.Position = 0
                newBMP = New Bitmap(ms)

            Catch ex As Exception
                ResumeLayout()
                Enabled = True
                picWait.Visible = False
                RaiseEvent DocumentShowError(New Exception(My.Resources.Doc_View_String7))
                Exit Sub
            End Try

            PictureBox1.Image = New Bitmap(newBMP.Width, newBMP.Height)
            ' Collapses the thumbnail panel, since this path shows the image without page
            ' thumbnails.
            SplitContainer1.Panel1Collapsed = True
            picResize.BringToFront()
            If m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth Then
                ZoomToWidth()
            ElseIf m_InitZoom = FBEnumerations.ZoomMode.ZoomToHeight Then
                ZoomToHeight()
            ElseIf m_InitZoom = FBEnumerations.ZoomMode.ZoomToActualSize Then
                ZoomToActualSize()
            Else
                ZoomToHeight()
            End If

            PictureBox1.Visible = True
            m_OrigBitmap = newBMP
            picWait.Visible = False
            picViewerGuide.Top = 0
            ' Shows the viewer guide only when m_ShowViewerGuide is set, anchored to the top edge.
            picViewerGuide.Visible = m_ShowViewerGuide

            'This will create a more optimal solution for doiuments allready loaded as such
            m_Document.BinaryData = Nothing

        End Sub

        ''' <summary>
        ''' Creates the embedded browser lazily and only once. It stays hidden and fills ViewPanel,
        ''' with handlers for document completion and focus attached. If creation fails,
        ''' WebBrowser_Doc is reset to Nothing, so callers must test for Nothing before using it.
        ''' </summary>
        Private Sub SetupBrowser()
            picFocus.Visible = False
            If WebBrowser_Doc Is Nothing Then
                Try
                    WebBrowser_Doc = New WebBrowser
                    ViewPanel.Controls.Add(WebBrowser_Doc)
                    WebBrowser_Doc.Visible = False
                    AddHandler CType(WebBrowser_Doc, WebBrowser).DocumentCompleted, AddressOf WebBrowser_DocumentCompleted
                    AddHandler CType(WebBrowser_Doc, WebBrowser).GotFocus, AddressOf Event_WebBrowser_GotFocus
                    WebBrowser_Doc.Dock = DockStyle.Fill
                Catch ex As Exception
                    WebBrowser_Doc = Nothing
                End Try
            End If
        End Sub

#End Region

#Region " iDocView Interface "

        ''' <summary>
        ''' Tears down whatever view is showing and resets per-document state, but keeps m_Document
        ''' and the temp folder; ClearData handles those. The order matters: the save handler is
        ''' detached before the view is released, and the temp file is deleted only after the
        ''' browser or plugin that may have it open is gone.
        ''' </summary>
        Public Sub CloseDocument() Implements Interfaces.iDocView.CloseDocument

            picResize.Visible = False

            'Make sure to hide a save button on the doc view
            btnUnsupported_Save.Visible = False
            lnkUnsupported_Save.Visible = False
            lnkUnsupported_SaveDesc.Visible = False

            ' Listeners are told about the previous document, held in m_OldDocument, before
            ' anything is released.
            If m_OldDocument IsNot Nothing Then RaiseEvent DocumentClosing(m_OldDocument)

            Try
                ' Detached in its own Try so a document that was never hooked up, or is Nothing,
                ' does not stop the rest of the teardown.
                RemoveHandler m_Document.ItemBeforeSave, AddressOf DocumentSave_Int
            Catch ex As Exception
                'Do nothin
            End Try

            Try
                picViewerGuide.Visible = False
                picFocus.Visible = False
                RichTextBox1.Visible = False
                RichTextBox1.Text = String.Empty
            Catch ex As Exception
                'Do nothin
            End Try

            ' Page numbering restarts at 1, matching the one-based numbering used by the thumbnail
            ' handler.
            m_CurrentPage = 1
            m_CurrentAnno = Nothing
            m_TextBitmap = Nothing
            m_Overlay = Nothing

            Try
                RaiseEvent StatusChanged(My.Resources.Doc_View_String13)
                If m_ViewPlugin IsNot Nothing Then
                    m_ViewPlugin.CloseDocument()
                    ViewPanel.Controls.Remove(m_ViewPlugin)
                    m_ViewPlugin = Nothing
                Else
                    ' For image documents both the on-screen bitmap and m_OrigBitmap are disposed;
                    ' both are set together when an image is shown.
                    If PictureBox1.Image IsNot Nothing Then
                        PictureBox1.Image.Dispose()
                        PictureBox1.Image = Nothing
                        m_OrigBitmap.Dispose()
                        m_OrigBitmap = Nothing
                    ElseIf Not WebBrowser_Doc Is Nothing Then
                        ' Navigating to a blank page releases the loaded file before the browser
                        ' is removed and disposed. The forced collection and finalizer wait then
                        ' free the COM objects behind it, so the file lock is dropped.
                        WebBrowser_Doc.Navigate("about:blank")

                        Try
                            ViewPanel.Controls.Remove(WebBrowser_Doc)
                            CType(WebBrowser_Doc, WebBrowser).Dispose()
                            WebBrowser_Doc = Nothing
                            GC.Collect()
                            GC.WaitForPendingFinalizers()
                        Catch ex As Exception
                            'Do Nothing
                        End Try

                        ' Looks for lingering processes with this name that have no main window
                        ' title and belong to the current Windows user. It asks each one to close
                        ' and then kills it, pausing after each kill, so the temp file can be
                        ' deleted below.
                        Dim procList() As Process = Process.GetProcessesByName("Acrobat")

                        If procList.Length > 0 Then
                            For Each proc As Process In procList
                                If proc.MainWindowTitle = String.Empty AndAlso FBFunctions.GetProcessUserName(proc.Id).ToUpper = WindowsIdentity.GetCurrent().Name.ToUpper Then
                                    proc.CloseMainWindow()
                                    Try
                                        proc.Kill()
                                        Thread.Sleep(250)
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                        End If

                    End If
                End If

                Try
                    ' Deletes the temp copy of the document. If deletion fails the file is simply
                    ' left behind.
                    If IO.File.Exists(m_FileName) = True Then IO.File.Delete(m_FileName)
                Catch ex As Exception
                End Try

            Catch ex As Exception
                ' Do Nothing

            End Try

            Try
                PictureBox1.Visible = False
                pnlUnsupported.Visible = False
            Catch ex As Exception
            End Try

            RaiseEvent StatusChanged(String.Empty)

        End Sub

        ''' <summary>
        ''' Writes the viewer's current state back into m_Document. A plugin does this itself. For
        ''' an externally opened file shown in the unsupported panel, or any other non-image
        ''' document, the document is reloaded from the temp file if it exists. An image gets
        ''' m_OrigBitmap back as its bitmap.
        ''' </summary>
        Public Overridable Function UpdateDocument() As Boolean Implements Interfaces.iDocView.UpdateDocument

            If m_Document Is Nothing Then
            Else
                RaiseEvent StatusChanged(My.Resources.Doc_View_String14)

                If m_ViewPlugin IsNot Nothing Then
                    Try
                        Return m_ViewPlugin.UpdateDocument()
                    Catch ex As Exception
                        Return False
                    End Try
                Else
                    If pnlUnsupported.Visible Then

                        If IO.File.Exists(m_FileName) Then
                            Try
                                m_Document.LoadFromDisk(m_FileName, True)
                            Catch ex As Exception
                            End Try
                        End If
                    Else
                        If m_Document.IsImage Then
                            Try
                                m_Document.SetBITMAP(m_OrigBitmap)
                            Catch ex As Exception
                                'Do nothin
                            End Try
                        ElseIf m_Document.IsOLE AndAlso WebBrowser_Doc IsNot Nothing Then
                            Try
                                ' The browser's underlying ActiveX object is late-bound, and an
                                ' ExecWB command is sent to it before the document is reloaded
                                ' from m_FileName. Failures are ignored so the reload still runs.
                                Dim wb2 As Object = WebBrowser_Doc.ActiveXInstance()
                                ' IE control has the interface - call ExecWB as shown below
                                wb2.ExecWB(3, 2, Nothing, Nothing)
                            Catch ex As Exception

                            End Try

                            Try
                                m_Document.LoadFromDisk(m_FileName, True)
                            Catch ex As Exception
                            End Try

                        Else
                            If IO.File.Exists(m_FileName) Then
                                Try
                                    m_Document.LoadFromDisk(m_FileName, True)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If

                    RaiseEvent StatusChanged(My.Resources.Doc_View_String15)
                End If
            End If
        End Function

        ''' <summary>
        ''' When auto scroll is off, the scroll position is saved and restored around Refresh so a
        ''' repaint does not move the view.
        ''' </summary>
        Public Sub Repaint() Implements Interfaces.iDocView.Repaint
            If m_ViewPlugin IsNot Nothing Then
                Try
                    m_ViewPlugin.Repaint()
                Catch ex As Exception
                End Try
            Else
                If ViewPanel.AutoScroll Then
                    PictureBox1.Refresh()
                Else
                    Dim holder As Point = ViewPanel.AutoScrollPosition
                    PictureBox1.Refresh()
                    ViewPanel.AutoScrollPosition = holder
                End If
            End If
        End Sub

        Public Sub ShowToolbars() Implements Interfaces.iDocView.ShowToolbars
            Try
                Dim wb2 As Object = WebBrowser_Doc.ActiveXInstance()
                wb2.ExecWB(24, 2, Nothing, Nothing)
            Catch ex As Exception
                'Do Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Stores the mode and drops any annotation being edited before changing the cursor. Both
        ''' annotation modes use a hand, Pan uses the four-way arrow, and Zoom and Indexing use the
        ''' arrow. Any other mode keeps the current cursor.
        ''' </summary>
        Public Sub SetViewMode(ByVal ViewMode As FBEnumerations.ViewModeEnum) Implements Interfaces.iDocView.SetViewMode
            m_ViewMode = ViewMode
            m_CurrentAnno = Nothing
            If m_ViewPlugin IsNot Nothing Then
                Try
                    m_ViewPlugin.SetViewMode(ViewMode)
                Catch ex As Exception
                End Try
            Else
                Select Case m_ViewMode
                    Case FBEnumerations.ViewModeEnum.AnnotationAdd
                        PictureBox1.Cursor = Cursors.Hand
                    Case FBEnumerations.ViewModeEnum.AnnotationEdit
                        PictureBox1.Cursor = Cursors.Hand
                    Case FBEnumerations.ViewModeEnum.Pan
                        PictureBox1.Cursor = Cursors.SizeAll
                    Case FBEnumerations.ViewModeEnum.Zoom
                        PictureBox1.Cursor = Cursors.Arrow
                    Case FBEnumerations.ViewModeEnum.Indexing
                        PictureBox1.Cursor = Cursors.Arrow
                End Select
                DrawResizer()
                Repaint()
            End If
        End Sub

        ''' <summary>
        ''' Without a plugin, the annotations are drawn permanently into the image and written back
        ''' to the document, unless cancel is still set after the before event. In that case
        ''' m_OrigBitmap is reloaded from the document. The plugin branch does not look at cancel,
        ''' and both after events are raised either way.
        ''' </summary>
        Public Sub AnnoBurnIn() Implements Interfaces.iDocView.AnnoBurnIn
            Dim cancel As Boolean = False
            RaiseEvent FB_AnnotationBurnIn_Before(m_Document, cancel)
            If m_ViewPlugin IsNot Nothing Then
                Try
                    m_ViewPlugin.AnnoBurnIn()
                Catch ex As Exception
                End Try
            Else
                Dim btmp As Bitmap

                If cancel = False Then
                    ' burnIn is True here, so PaintItems draws the annotations as burned in rather
                    ' than as a display overlay.
                    btmp = GetBITMAP(True, True)
                    m_Document.SetBITMAP(btmp)
                    m_OrigBitmap = btmp
                Else
                    m_OrigBitmap = m_Document.GetBITMAP()
                End If

                PictureBox1.Invalidate()
            End If
            RaiseEvent FB_AnnotationBurnIn_After(m_Document)
            RaiseEvent StatusChanged("Burned In Annotations")
        End Sub

        ''' <summary>
        ''' Both shorter overloads fill in False for the missing flags. GetBITMAP(True) is the same
        ''' as GetBITMAP(True, False, False).
        ''' </summary>
        Public Function GetBITMAP(ByVal withAnnotations As Boolean) As Bitmap Implements Interfaces.iDocView.GetBITMAP
            Return GetBITMAP(withAnnotations, False)
        End Function

        Public Function GetBITMAP(ByVal withAnnotations As Boolean, ByVal burnIn As Boolean) As Bitmap Implements Interfaces.iDocView.GetBITMAP
            Return GetBITMAP(withAnnotations, burnIn, False)
        End Function

        ''' <summary>
        ''' Builds a multi-page TIFF from m_OrigBitmap by copying every frame and, when asked,
        ''' painting that frame's annotations onto the copy with its one-based page number. The
        ''' after event fires only when the TIFF is built. Any failure returns Nothing, and a plugin
        ''' receives only the withAnnotations flag.
        ''' </summary>
        Public Function GetBITMAP(ByVal withAnnotations As Boolean, ByVal burnIn As Boolean, ByVal printAnno As Boolean) As Bitmap Implements Interfaces.iDocView.GetBITMAP
            RaiseEvent FB_GetBitMap_Before(m_Document, withAnnotations)

            If m_ViewPlugin IsNot Nothing Then
                Try
                    Return m_ViewPlugin.GetBITMAP(withAnnotations)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Try
                    Try
                        Dim bmps(0) As Bitmap
                        ' Frames are counted and selected along the first frame dimension; a
                        ' single-page bitmap gives one pass through the loop.
                        Dim mCurrentDimension As New FrameDimension(m_OrigBitmap.FrameDimensionsList(0))

                        For i As Integer = 0 To m_OrigBitmap.GetFrameCount(mCurrentDimension) - 1
                            Dim retBMP As Bitmap
                            m_OrigBitmap.SelectActiveFrame(mCurrentDimension, i)

                            retBMP = New Bitmap(CType(m_OrigBitmap, Image))

                            If withAnnotations Then
                                Dim annographics As Graphics = Graphics.FromImage(retBMP)
                                PaintItems(annographics, 1, i + 1, m_ShowAnno, burnIn, printAnno)
                                annographics.Dispose()
                            End If

                            ' The array grows by one slot per frame and the copy goes in the new
                            ' last slot. The slot is dropped again only if the assignment throws.
                            ReDim Preserve bmps(UBound(bmps) + 1)

                            Try
                                bmps(UBound(bmps)) = retBMP
                            Catch ex As Exception
                                ReDim Preserve bmps(UBound(bmps) - 1)
                            End Try
                        Next

                        Dim retval As Bitmap = FBFunctions.SaveToMultiPageTIFF(bmps)

                        RaiseEvent FB_GetBitMap_After(m_Document, retval)
                        Return retval
                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    Return Nothing
                End Try
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Shows the active viewer with a sunken border and a darker background, and the inactive
        ''' one with no border and a lighter one.
        ''' </summary>
        Public Sub ShowFocus(ByVal MeActive As Boolean) Implements Interfaces.iDocView.ShowFocus
            If MeActive Then
                Me.BorderStyle = BorderStyle.Fixed3D
                Me.BackColor = SystemColors.ControlDarkDark
            Else
                Me.BorderStyle = BorderStyle.None
                Me.BackColor = SystemColors.ControlDark
            End If

        End Sub

        ''' <summary>
        ''' Returns the plugin's temp path or this control's m_FileName. A plugin error gives an
        ''' empty string.
        ''' </summary>
        Public Function GetDocTempPath() As String Implements Interfaces.iDocView.GetDocTempPath
            If m_ViewPlugin IsNot Nothing Then
                Try
                    Return m_ViewPlugin.GetDocTempPath
                Catch ex As Exception
                    Return String.Empty
                End Try
            Else
                Return m_FileName
            End If
        End Function

        ''' <summary>
        ''' Opens the document in its associated external program. An OLE document is closed first
        ''' so the browser releases its copy. The temp path is the temp folder plus ID and
        ''' extension: ID 42 with extension pdf gives m_TempFolder &amp; "42.pdf". An existing file
        ''' is reused; otherwise the bytes are loaded if needed and written out.
        ''' </summary>
        Public Function ShellDocument() As Boolean Implements Interfaces.iDocView.ShellDocument
            If m_Document.IsOLE Then
                CloseDocument()
            End If

            m_FileName = m_TempFolder & m_Document.ID.ToString & "." & m_Document.Extension
            If Not m_FileName = String.Empty AndAlso IO.File.Exists(m_FileName) Then
                'open the file
                Process.Start(m_FileName)
            Else
                If m_Document.BinaryData Is Nothing Then
                    LogPoint_Int("Populate Document BinaryData - Start")
                    m_Document.PopulateDocument(False)
                    LogPoint_Int("Populate Document BinaryData - End")
                End If
                Me.Document.SaveToDisk(m_FileName)
                Process.Start(m_FileName)
            End If

            ' Shows the unsupported panel with its save controls, so edits made in the external
            ' program can later be read back by UpdateDocument from m_FileName.
            pnlUnsupported.Visible = True
            btnUnsupported_Save.Visible = True
            lnkUnsupported_Save.Visible = True
            lnkUnsupported_SaveDesc.Visible = True

            SplitContainer1.Panel1Collapsed = True

        End Function

        ''' <summary>
        ''' Final teardown of the control: it disables and freezes layout, closes the document and
        ''' deletes the whole temp folder. It then empties and detaches the document's annotation,
        ''' signature and word collections and releases the business object. PictureBox1 is
        ''' disposed, so the control is not meant to show another document afterwards.
        ''' </summary>
        Public Overridable Function ClearData() As Boolean Implements Interfaces.iDocView.ClearData
            Me.Enabled = False
            Me.SuspendLayout()

            CloseDocument()

            Try
                If Directory.Exists(m_TempFolder) = True Then
                    Directory.Delete(m_TempFolder, True)
                End If
            Catch ex As Exception
                ' Do Nothing
            End Try

            If m_Document IsNot Nothing Then
                If m_Document.Annotations IsNot Nothing Then
                    m_Document.Annotations.Clear()
                    m_Document.Annotations = Nothing
                End If

                If m_Document.DocumentSigs IsNot Nothing Then
                    m_Document.DocumentSigs.Clear()
                    m_Document.DocumentSigs = Nothing
                End If

                If m_Document.Words IsNot Nothing Then
                    m_Document.Words.Clear()
                    m_Document.Words = Nothing
                End If

                m_Document.BinaryData = Nothing
            End If

            m_OldDocument = Nothing
            m_Overlay = Nothing

            If m_OrigBitmap IsNot Nothing Then
                m_OrigBitmap.Dispose()
            End If

            PictureBox1.Image = Nothing
            PictureBox1.Dispose()
            m_DocumentViewer = Nothing
            m_Project = Nothing
            WebBrowser_Doc = Nothing

            If FBBusiness IsNot Nothing Then
                FBBusiness.Dispose()
            End If
            FBBusiness = Nothing

            Return True
        End Function

        ''' <summary>
        ''' Each call enlarges the view by ten percent, for example from 1000 to 1100 pixels wide.
        ''' </summary>
        Public Sub ZoomIn() Implements Interfaces.iDocView.ZoomIn
            ZoomTo(1.1F)
        End Sub

        ''' <summary>
        ''' Scales PictureBox1 by factor and returns whether it changed. Shrinking is allowed only
        ''' while the new width stays above 100 pixels: 120 times 0.8 is 96, which is refused.
        ''' Growing is allowed only while both new sides stay at or below 10000 pixels. The resizer
        ''' is redrawn even when nothing changed.
        ''' </summary>
        Public Function ZoomTo(ByVal factor As Single) As Boolean Implements Interfaces.iDocView.ZoomTo

            ZoomTo = False
            If m_ViewPlugin IsNot Nothing Then
                Try
                    Return m_ViewPlugin.ZoomTo(factor)
                Catch ex As Exception
                    Exit Function
                End Try
            Else
                If factor < 1 Then
                    If PictureBox1.Width * factor > 100.0F Then
                        PictureBox1.Width = PictureBox1.Width * factor
                        PictureBox1.Height = PictureBox1.Height * factor
                        ZoomTo = True
                    End If
                Else
                    If PictureBox1.Width * factor <= 10000 AndAlso PictureBox1.Height * factor <= 10000 Then
                        PictureBox1.Width = PictureBox1.Width * factor
                        PictureBox1.Height = PictureBox1.Height * factor
                        ZoomTo = True
                    End If
                End If
                DrawResizer()
            End If
        End Function

#End Region

    End Class
End Namespace
