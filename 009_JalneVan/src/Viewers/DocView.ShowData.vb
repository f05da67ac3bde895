' Shows the current document (m_Document) in the control and returns whether the show went ahead.
' It first lets listeners veto leaving the previously shown document. It then clears the old view,
' fills project dividers, loads the document's content (asking first when it is large) and fills
' annotations. Rendering goes to a plug-in supplied through DocViewPluginQuery if one is offered;
' otherwise the code branches by document kind: image, text with or without an overlay, OLE file,
' web eform, master sheet, or an unsupported-type panel. The control is disabled and layout
' suspended while this runs, and the paths end by raising DocumentShowComplete or
' DocumentShowError. m_OldDocument keeps the last document shown so the next call can offer it to
' DocumentClosing2.
Imports System
Imports JalneVan.BusinessLayer
Imports System.Drawing
Imports System.Web
Imports JalneVan.Core.BusinessLayer
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Text


Namespace Viewers
Partial Public Class DocView
    Inherits System.Windows.Forms.UserControl
    Implements JalneVan.Interfaces.iDocView

    ''' <summary>
    ''' Returns True when the document is shown, when there is nothing to show, or when a handler
    ''' cancels the switch. The only explicit False is a failed SetViewerDirectory. Each Exit
    ''' Function also returns False, the default Boolean value, after the failure has been reported
    ''' through DocumentShowError or, for master sheets, without an error event.
    ''' </summary>
    Public Function ShowData() As Boolean Implements JalneVan.Interfaces.iDocView.ShowData
        ' The closing event is raised only when an earlier call recorded a document. NextDocument
        ' lets handlers see which document is about to replace it.
        If m_OldDocument IsNot Nothing Then
            Dim e As New JalneVan.FBEventArgs.DocumentClosingEventArgs

            ' FormClosing is False because this close comes from a document switch inside this
            ' method.
            e.Cancel = False
            e.FormClosing = False
            e.NextDocument = m_Document
            RaiseEvent DocumentClosing2(Me, m_OldDocument, e)
            ' On cancel, m_Document is put back to the old document and True is returned before
            ' anything is cleared, so the old view stays on screen.
            If e.Cancel Then
                m_Document = m_OldDocument
                Return True
            End If
        End If
        ' Set to True wherever an embedded browser navigation is started; in that case this method
        ' does not raise DocumentShowComplete at its end.
        Dim BrowserNavigating As Boolean = False

        pnlUnsupported.Dock = DockStyle.Fill
        LogPoint_Int("Document ShowData - Start")
        ' Disabling input and suspending layout cover the whole rebuild; most exit paths below
        ' undo both before returning.
        Me.Enabled = False
        RaiseEvent DocumentShowStart()


        Me.SuspendLayout()
        ' Registry errors are swallowed, so EnableOLE keeps "1" when the value cannot be read.
        Dim EnableOLE As String = "1"
        Try
            EnableOLE = CType(Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "EmbedOLE", "1"), String)
        Catch ex As Exception
        End Try
        ' The old view is torn down first, and the thumbnail pane starts collapsed; only the
        ' multi-page TIFF branch reopens it.
        Me.CloseDocument()
        SplitContainer1.Panel1Collapsed = True
        ' Recording the document here, even Nothing, decides whether the next call raises
        ' DocumentClosing2.
        m_OldDocument = m_Document

        ' With no document, the cleared view is left empty and completion is still reported as
        ' success.
        If m_Document Is Nothing Then
            Me.ResumeLayout()
            Me.Enabled = True
            RaiseEvent DocumentShowComplete()
            Return True
        Else
            ' The business object is found by walking up the document's parents. It is used below
            ' for audit logging, eform lookup and merging.
            FBBusiness = CType(m_Document.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.Standard)
            ' Removing before adding keeps DocumentSave_Int attached once, even when the same
            ' document is shown again.
            RemoveHandler m_Document.ItemBeforeSave, AddressOf DocumentSave_Int
            AddHandler m_Document.ItemBeforeSave, AddressOf DocumentSave_Int

            Me.Show()

            'Fill Dividers
            Try
                Dim NoData As Boolean = False
                ' A handler that sets NoData skips the Fill, but the After event fires either way.
                ' Any error here is swallowed so divider problems never block display.
                RaiseEvent FB_FillDividers_Before(m_Project, NoData)
                If Not NoData AndAlso m_Project IsNot Nothing Then
                    m_Project.Dividers.Filter.ProjectID = m_Project.ID
                    m_Project.Dividers.Fill()
                End If
                RaiseEvent FB_FillDividers_After(m_Project)
            Catch ex As Exception

            End Try

            Try
                SetTempFolder()

                ' The temp path is the temp folder plus ID, a dot and the extension; for example
                ' ID 42 with extension "pdf" gives m_TempFolder & "42.pdf". Later branches write
                ' to this path or to this path plus ".htm".
                m_FileName = m_TempFolder & m_Document.ID.ToString & "." & m_Document.Extension

                ' Failure here is the only case that ends with an explicit False return.
                If SetViewerDirectory(m_FileName) = False Then
                    Me.ResumeLayout()
                    Me.Enabled = True
                    RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String1))
                    Return False
                End If

                ' Content is fetched only when it is missing and the document is not a web eform.
                ' Otherwise the Else branch records a view in the audit log. That log entry is
                ' therefore not written in the branch that has just downloaded the content.
                If m_Document.BinaryData Is Nothing And m_Document.IsWebEform = False Then

                    RaiseEvent StatusChanged("Retrieving Document")

                    ' The threshold is in KB and 0 turns the check off. Example: threshold 5000
                    ' and DocumentSize 6,000,000 bytes gives 6,000,000 >= 5,120,000, so the user
                    ' is asked about a 5859 KB document (6,000,000 \ 1024). If the user declines,
                    ' BinaryData stays Nothing and, unless the document is a web eform or master
                    ' sheet, the method ends through the empty-view branch further down.
                    If m_DownloadThreshold <> 0 AndAlso m_Document.DocumentSize >= m_DownloadThreshold * 1024 Then
                        'Document is oversize, how big?


                        If MessageBox.Show("This document is " & (m_Document.DocumentSize \ 1024).ToString & " KB.  Are you sure you want to download it?", "Oversized Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            ' The Before event may supply BinaryData itself; the check that
                            ' follows then skips PopulateDocument. PhysicalLocation is pointed at
                            ' the temp path before populating.
                            LogPoint_Int("Populate Document BinaryData - Start")
                            RaiseEvent FB_PopulateDocument_Before(m_Document)
                            If m_Document.BinaryData Is Nothing Then
                                m_Document.PhysicalLocation = m_FileName
                                ' On a failed populate, master sheets exit without an error event
                                ' and without re-enabling the control; other documents report an
                                ' error.
                                If m_Document.PopulateDocument() = False Then
                                    Me.ResumeLayout()
                                    LogPoint_Int("Populate Document BinaryData FAILED")
                                    If m_Document.IsMasterSheet = False Then
                                        Me.ResumeLayout()
                                        Me.Enabled = True
                                        RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String1))
                                    End If
                                    Exit Function


                                End If
                            End If


                            RaiseEvent FB_PopulateDocument_After(m_Document)

                            LogPoint_Int("Populate Document BinaryData - End")
                        Else

                        End If
                    Else
                        ' Same load sequence as the oversize branch, without the prompt.
                        LogPoint_Int("Populate Document BinaryData - Start")
                        RaiseEvent FB_PopulateDocument_Before(m_Document)
                        If m_Document.BinaryData Is Nothing Then
                            m_Document.PhysicalLocation = m_FileName
                            If m_Document.PopulateDocument() = False Then
                                Me.ResumeLayout()
                                LogPoint_Int("Populate Document BinaryData FAILED")
                                If m_Document.IsMasterSheet = False Then
                                    Me.ResumeLayout()
                                    Me.Enabled = True
                                    RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String1))
                                End If
                                Exit Function


                            End If
                        End If


                        RaiseEvent FB_PopulateDocument_After(m_Document)

                        LogPoint_Int("Populate Document BinaryData - End")
                    End If
                Else

                    ' A view is logged unless the document's NotViewSkipLogEntry property holds
                    ' "True". The property is then set to "False", so one "True" suppresses only a
                    ' single view entry.
                    If Not m_Document Is Nothing AndAlso Not FBBusiness Is Nothing Then
                        Dim ViewNotSkipLogEntry As ExtendedProperty = m_Document.ExtendedProperties.FindExtendedProperty("NotViewSkipLogEntry")
                        If ViewNotSkipLogEntry IsNot Nothing Then
                            If Not ViewNotSkipLogEntry.PropertyValue.Equals("True") Then
                                FBBusiness.LogActivityAudit(m_Document.ID, FBEnumerations.ObjectType.Document, FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.View)
                            End If
                            ViewNotSkipLogEntry.PropertyValue = "False"
                        Else
                            FBBusiness.LogActivityAudit(m_Document.ID, FBEnumerations.ObjectType.Document, FBBusiness.LoggedInUser.UserID, Date.Now, FBEnumerations.ChangeLogType.View)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' For master sheets a load exception does not end the method; execution continues
                ' to annotations and rendering. Any other document type reports the generic error
                ' and exits.
                Me.ResumeLayout()
                LogPoint_Int("Populate Document BinaryData FAILED")
                If m_Document.IsMasterSheet = False Then
                    Me.ResumeLayout()
                    Me.Enabled = True
                    RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String1))
                    Exit Function
                End If
            End Try

            'GetAnnotations

            If m_Document.SupportsAnnotations = True AndAlso m_Document.Annotations.Filled = False Then
                ' Annotations are filled once per document, only when the type supports them.
                ' NoData lets a handler skip the fill, and errors are swallowed.
                RaiseEvent StatusChanged(My.Resources.Doc_View_String2)
                Try
                    Dim NoData As Boolean = False
                    RaiseEvent FB_FillAnnotations_Before(m_Document, NoData)
                    If NoData = False Then
                        m_Document.Annotations.Fill()
                    End If

                    RaiseEvent FB_FillAnnotations_After(m_Document)

                Catch ex As Exception
                End Try
            End If

            ' Rendering needs content, except for web eforms and master sheets. A document that
            ' has none, such as a declined oversize download, goes to the Else branch near the end
            ' and gets an empty view.
            If m_Document IsNot Nothing AndAlso (m_Document.BinaryData IsNot Nothing OrElse m_Document.IsWebEform OrElse m_Document.IsMasterSheet) Then

                RaiseEvent StatusChanged(My.Resources.Doc_View_String3)
                Dim SuccessStatus As Boolean = False

                ' Cleared so a plug-in from the previous document is not reused. It stays Nothing
                ' unless a DocViewPluginQuery handler supplies one.
                m_ViewPlugin = Nothing

                Try
                    RaiseEvent DocViewPluginQuery(m_Document, m_ViewPlugin)
                Catch ex As Exception

                End Try


                If m_ViewPlugin IsNot Nothing Then
                    RaiseEvent StatusChanged(String.Format(My.Resources.Doc_View_String4, m_ViewPlugin.PluginName))

                    Try
                        m_ViewPlugin.TempFolder = m_TempFolder
                        ' The plug-in must also be a Control, since it is cast and docked to fill
                        ' ViewPanel. Only a True result from ShowDocument counts as success;
                        ' exceptions are swallowed and fall through to the built-in viewers.
                        Me.ViewPanel.Controls.Add(CType(m_ViewPlugin, Control))
                        CType(m_ViewPlugin, Control).BringToFront()

                        'Set viewer Dock Style to FIll
                        CType(m_ViewPlugin, Control).Dock = DockStyle.Fill
                        CType(m_ViewPlugin, Control).Visible = True

                        If m_ViewPlugin.ShowDocument(m_Document) Then
                            SuccessStatus = True
                        End If

                        RaiseEvent StatusChanged(My.Resources.Doc_View_String5)

                    Catch ex As Exception
                    End Try

                End If

                ' Built-in rendering runs when there was no plug-in or the plug-in did not
                ' succeed.
                If Not SuccessStatus Then
                    RaiseEvent StatusChanged(My.Resources.Doc_View_String6)

                    ' A missing document generated from an eform is rebuilt from that eform's
                    ' content. Extensions starting with "DOC" (such as "DOCX") get a Word merge,
                    ' and those starting with "XLS" get an Excel merge; any other extension keeps
                    ' the raw eform bytes. The document is then marked found and saved, so this
                    ' rebuild does not run again.
                    If Not m_Document.IsDocumentFound AndAlso Not m_Document.IsWebEform AndAlso m_Document.EformID > 0 Then
                        Dim SourceEform As Eform = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, Me.Document.EformID), Eform)
                        If SourceEform.BinaryData Is Nothing Then SourceEform.PopulateEform()

                        m_Document.BinaryData = SourceEform.BinaryData

                        If m_Document.Extension.ToUpper.StartsWith("DOC") Then
                            m_Document.BinaryData = FBFunctions.MergeWordDoc(FBBusiness, m_Document)
                        ElseIf m_Document.Extension.ToUpper.StartsWith("XLS") Then
                            m_Document.BinaryData = FBFunctions.MergeExcelEform(FBBusiness, m_Document)
                        End If

                        m_Document.IsDocumentFound = True
                        m_Document.Save()
                    End If

                    ' A document that is still not found and is not a web eform gets the not-found
                    ' placeholder instead of a viewer.
                    If Not m_Document.IsDocumentFound AndAlso Not m_Document.IsWebEform Then
                        Me.ShowDocNotFoundImage()
                    Else
                        If m_Document.Words.Count = 0 Then m_Document.Words.Fill()
                        Try
                            If m_Document.IsImage Then

                                ' DoEvents lets the wait picture paint before the bitmap is
                                ' decoded.
                                picWait.Visible = True

                                Application.DoEvents()
                                Dim bmp As Bitmap = Nothing

                                Try
                                    bmp = m_Document.GetBITMAP(False)

                                Catch ex As Exception
                                    Me.ResumeLayout()
                                    Me.Enabled = True
                                    picWait.Visible = False
                                    RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String7))
                                    Exit Function
                                End Try

                                ' The first frame dimension listed by the bitmap is used to count
                                ' pages.
                                Dim FrameDimension As System.Drawing.Imaging.FrameDimension = New FrameDimension(bmp.FrameDimensionsList(0))
                                Dim FrameCount As Integer = bmp.GetFrameCount(FrameDimension)

                                ' Only TIFFs get the thumbnail list. A multi-frame image of
                                ' another type goes to the single-image branch and shows its first
                                ' frame.
                                If FrameCount > 1 And m_Document.IsTIFF Then
                                    RaiseEvent StatusChanged("Generating Thumbnails")
                                    ' This will be a Multi-Page TIFF...
                                    ImageList1.Images.Clear()
                                    lstThumbs.Items.Clear()
                                    For i As Integer = 0 To FrameCount - 1

                                        Dim ThumbBMP As Bitmap

                                        ' Each page is copied into its own bitmap so that page's
                                        ' annotations can be drawn on the copy. Annotation pages
                                        ' are 1-based and the loop index is 0-based, so frame i
                                        ' matches Page i + 1.
                                        bmp.SelectActiveFrame(FrameDimension, i)
                                        ThumbBMP = New Bitmap(bmp.Width, bmp.Height)
                                        Dim g As Graphics = Graphics.FromImage(ThumbBMP)
                                        g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)

                                        Dim AnnColl As New AnnotationCollection
                                        For Each Ann As Annotation In m_Document.Annotations
                                            If Ann.Page = i + 1 Then AnnColl.Add(Ann, False)
                                        Next

                                        FBImaging.DrawAnnotations(g, AnnColl)

                                        g.Dispose()

                                        ' Portrait pages keep a width of 85 and scale the height;
                                        ' all other pages keep a height of 110 and scale the
                                        ' width. Example: 1700x2200 gives 85 x (85*2200/1700) =
                                        ' 85x110. A page of 2200x1700 gives (2200*110/1700 ≈ 142)
                                        ' x 110, and a square page gives 110x110.
                                        Dim tn_maxWidth As Integer = 85
                                        Dim tn_maxHeight As Integer = 110

                                        If bmp.Height > bmp.Width Then
                                            tn_maxHeight = CInt((tn_maxWidth * bmp.Height) / bmp.Width)
                                        Else
                                            tn_maxWidth = CInt((bmp.Width * tn_maxHeight) / bmp.Height)
                                        End If

                                        Dim tn = CType(ThumbBMP.GetThumbnailImage(tn_maxWidth, tn_maxHeight,
                                                                          Nothing, Nothing), Bitmap)
                                        g = Graphics.FromImage(tn)
                                        ' Draws a border inset by one pixel inside the thumbnail.
                                        g.DrawRectangle(System.Drawing.Pens.Black, New Rectangle(1, 1, tn_maxWidth - 2, tn_maxHeight - 2))
                                        g.Dispose()
                                        ' The image key is "P1", "P2" and so on. The item text
                                        ' pads the number to four digits, for example "Page 0001",
                                        ' and the item's Name equals the key so a page can be
                                        ' found by name.
                                        Dim PageName As String = "P" & (i + 1).ToString()
                                        ImageList1.Images.Add(PageName, tn)
                                        Dim li As ListViewItem = lstThumbs.Items.Add("Page " & (i + 1).ToString.PadLeft(4, "0"c), PageName)
                                        li.Name = PageName
                                        li.Checked = True

                                        ThumbBMP.Dispose()

                                    Next

                                    ' The first page is selected and the thumbnail pane is opened.
                                    If lstThumbs.Items.Count > 0 Then lstThumbs.Items(0).Selected = True

                                    SplitContainer1.Panel1Collapsed = False
                                Else


                                    ' Unequal DPI is evened out by resampling to the lower of the
                                    ' two values. Example: a 1700x1100 image at 200x100 DPI gives
                                    ' res = 100, width 1700/(200/100) = 850 and height
                                    ' 1100/(100/100) = 1100, and is then tagged 100x100 DPI.
                                    If bmp.VerticalResolution <> bmp.HorizontalResolution Then
                                        Dim res As Single

                                        If bmp.VerticalResolution > bmp.HorizontalResolution Then
                                            res = bmp.HorizontalResolution
                                        Else
                                            res = bmp.VerticalResolution
                                        End If

                                        Dim newBitmap As New Bitmap(bmp, CInt(bmp.Width / (bmp.HorizontalResolution / res)), CInt(bmp.Height / (bmp.VerticalResolution / res)))
                                        newBitmap.SetResolution(res, res)

                                        Dim g As Graphics = Graphics.FromImage(newBitmap)
                                        g.DrawImage(bmp, 0, 0, newBitmap.Width, newBitmap.Height)
                                        g.Dispose()

                                        bmp = newBitmap
                                    End If

                                    ' Images above 300 DPI are tagged as 300 DPI. They are also
                                    ' rescaled to sz, but only when Rendition.CheckMustResize
                                    ' returns True.
                                    If bmp.VerticalResolution > 300 OrElse bmp.HorizontalResolution > 300 Then
                                        Dim sz As Size = bmp.Size
                                        Dim isResized As Boolean = Rendition.CheckMustResize(sz)

                                        bmp.SetResolution(300, 300)
                                        If isResized Then
                                            Using bLarge = DirectCast(bmp.Clone(), Bitmap)
                                                Using bSmall = New Bitmap(bLarge, sz)
                                                    bmp = DirectCast(bSmall.Clone(), Bitmap)
                                                End Using
                                            End Using
                                        End If
                                    End If

                                    ' PictureBox1 gets a blank canvas the size of the image; the
                                    ' decoded image itself is kept in m_OrigBitmap further down.
                                    PictureBox1.Image = New Bitmap(bmp.Width, bmp.Height)

                                    SplitContainer1.Panel1Collapsed = True

                                    picResize.BringToFront()

                                    ' Any zoom mode other than the three named ones falls back to
                                    ' zoom-to-height.
                                    If (m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth) Then
                                        ZoomToWidth()
                                    ElseIf (m_InitZoom = FBEnumerations.ZoomMode.ZoomToHeight) Then
                                        ZoomToHeight()
                                    ElseIf (m_InitZoom = FBEnumerations.ZoomMode.ZoomToActualSize) Then
                                        ZoomToActualSize()
                                    Else
                                        ZoomToHeight()
                                    End If

                                    PictureBox1.Visible = True
                                End If
                                ' For a multi-page TIFF, bmp still has its last frame active from
                                ' the thumbnail loop.
                                m_OrigBitmap = bmp
                                picWait.Visible = False

                                picViewerGuide.Top = 0
                                picViewerGuide.Visible = m_ShowViewerGuide

                            ElseIf m_Document.IsText Then

                                ' With overlays enabled, the first overlay matching the document's
                                ' ID is used.
                                If m_ShowOverlay Then
                                    Dim ovCol As New OverlayCollection
                                    ovCol.Filter.DocumentID = m_Document.DocumentID
                                    m_Document.GetCollection(ovCol)
                                    If ovCol.Count > 0 Then
                                        m_Overlay = ovCol(0)
                                    End If
                                End If

                                ' With no overlay, the text is written to the temp file and shown
                                ' in the embedded browser, or opened by its associated program.
                                If m_Overlay Is Nothing Then
                                    RaiseEvent StatusChanged(My.Resources.Doc_View_String8)
                                    Dim noData As Boolean = False
                                    ' A handler setting noData skips SaveToDisk; the After event
                                    ' still fires with the same path.
                                    RaiseEvent FB_SaveDocToTempFolder_Before(m_Document, m_FileName, noData)

                                    If Not noData Then
                                        If Not m_Document.SaveToDisk(m_FileName) Then
                                            Me.ResumeLayout()
                                            Me.Enabled = True
                                            RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String9))
                                            Exit Function
                                        End If
                                    End If

                                    RaiseEvent FB_SaveDocToTempFolder_After(m_Document, m_FileName)

                                    ' If no browser control is available, the file goes to
                                    ' Process.Start. BrowserNavigating then stays False, so
                                    ' completion is raised at the end.
                                    SetupBrowser()

                                    If Me.WebBrowser_Doc IsNot Nothing Then
                                        Try
                                            ' If Navigate throws, the file opens in its associated
                                            ' program. BrowserNavigating is already True, so completion is
                                            ' not raised for that fallback.
                                            UpdateDocument()
                                            BrowserNavigating = True
                                            WebBrowser_Doc.Navigate(Me.m_FileName)
                                            WebBrowser_Doc.Visible = True
                                        Catch ex As Exception
                                            Process.Start(m_FileName)
                                        End Try
                                    Else
                                        Process.Start(m_FileName)
                                    End If
                                Else
                                    ' The document bytes are read as ASCII text. "oovl" overlays
                                    ' render that text themselves. Other overlays draw the text
                                    ' into m_TextBitmap, whose white is made transparent, and
                                    ' render the overlay background with empty text.
                                    If m_Overlay.BinaryData Is Nothing Then
                                        LogPoint_Int("Populate Overlay BinaryData - Start")
                                        m_Overlay.PopulateOverlay()
                                        LogPoint_Int("Populate Overlay BinaryData - End")
                                    End If
                                    Dim Enc As New ASCIIEncoding
                                    Dim OverText As String = Enc.GetString(m_Document.BinaryData)

                                    If m_Overlay.Extension.ToLower = "oovl" Then
                                        m_OrigBitmap = New Bitmap(m_Overlay.GetBITMAP(OverText))
                                    Else
                                        m_TextBitmap = FBImaging.GetTextBitmap(m_Overlay, OverText)
                                        m_TextBitmap.MakeTransparent(Color.White)
                                        m_OrigBitmap = New Bitmap(m_Overlay.GetBITMAP(""))
                                    End If
                                    PictureBox1.Image = New Bitmap(m_OrigBitmap.Width, m_OrigBitmap.Height)
                                    If (m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth) Then
                                        ZoomToWidth()
                                    ElseIf (m_InitZoom = FBEnumerations.ZoomMode.ZoomToHeight) Then
                                        ZoomToHeight()
                                    ElseIf (m_InitZoom = FBEnumerations.ZoomMode.ZoomToActualSize) Then
                                        ZoomToActualSize()
                                    Else
                                        ZoomToHeight()
                                    End If

                                    PictureBox1.Visible = True
                                    picResize.BringToFront()
                                End If

                            ElseIf m_Document.IsOLE And (m_Document.EformID <> 0) And (m_Document.Extension = "PDF") And Not (m_Document.Status = FBEnumerations.DocumentStatus.Unindexed) And (m_DocumentViewer IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_DocumentViewer.SiteURL)) Then
                                'If FB Core is not set up, silently skip image viewing so at least we still see a link to view the web document below

                                SetupBrowser()

                                ' The browser goes through the site's logon page with the user's
                                ' FBGUID. The URL-encoded ReturnUrl points at the inline image
                                ' handler with skipLogEntry=true, so this display does not add a
                                ' view entry there.
                                If WebBrowser_Doc IsNot Nothing Then
                                    BrowserNavigating = True
                                    Dim imgURL As String = String.Format("{0}LogOn.aspx?FBGUID={1}&ReturnUrl={2}", m_DocumentViewer.SiteURL, FBBusiness.LoggedInUser.FBGUID, System.Web.HttpUtility.UrlEncode(String.Format("Output/InlineImages.ashx?DocumentID={0}&Viewer=0&skipLogEntry=true", m_DocumentID)))
                                    WebBrowser_Doc.Navigate(imgURL)
                                    WebBrowser_Doc.Visible = True
                                End If

                            ElseIf m_Document.IsOLE And Not m_Document.IsWebEform Or (m_Document.IsWebEform And m_DocumentViewer Is Nothing) Then 'OLE doc (Not a web eform - old eForm code) or a web eform without work done On The Web, so show original eform
                                ' VB gives And higher precedence than Or, so this branch covers
                                ' OLE documents that are not web eforms, and web eforms when no
                                ' document viewer is configured. It uses the same temp file and
                                ' browser sequence as plain text.
                                RaiseEvent StatusChanged(My.Resources.Doc_View_String8)

                                Dim noData As Boolean = False
                                RaiseEvent FB_SaveDocToTempFolder_Before(m_Document, m_FileName, noData)

                                If Not noData Then
                                    If Not m_Document.SaveToDisk(m_FileName) Then
                                        Me.ResumeLayout()
                                        Me.Enabled = True
                                        RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String9))
                                        Exit Function
                                    End If
                                End If


                                RaiseEvent FB_SaveDocToTempFolder_After(m_Document, m_FileName)

                                SetupBrowser()

                                If WebBrowser_Doc IsNot Nothing Then
                                    Try
                                        UpdateDocument()
                                        BrowserNavigating = True
                                        WebBrowser_Doc.Navigate(Me.m_FileName)
                                        WebBrowser_Doc.Visible = True
                                    Catch ex As Exception
                                        Process.Start(Me.m_FileName)
                                    End Try
                                Else
                                    Process.Start(Me.m_FileName)
                                End If
                            ElseIf m_Document.IsWebEform And m_DocumentViewer IsNot Nothing Then
                                ' The parent File is looked up first through the parent chain,
                                ' then by FileID. Both errors are swallowed, so ParentFile can
                                ' stay Nothing and is still passed to MergeEform.
                                SetupBrowser()

                                If WebBrowser_Doc IsNot Nothing Then
                                    BrowserNavigating = True

                                    Dim ParentFile As File = Nothing

                                    If FBBusiness IsNot Nothing Then
                                        Try
                                            ParentFile = CType(m_Document.FindParent(FBEnumerations.ObjectType.File), File)
                                        Catch ex As Exception

                                        End Try

                                        If ParentFile Is Nothing Then
                                            Try
                                                ParentFile = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.File, m_Document.FileID), File)
                                            Catch ex As Exception

                                            End Try
                                        End If

                                        ' The collection query checks that the eform exists before
                                        ' it is fetched. If it is not found, the web view URL is
                                        ' built from the document's own EformID.
                                        Dim eforms As New EformCollection
                                        eforms.Filter.EformID = m_Document.EformID
                                        FBBusiness.GetCollection(eforms)
                                        If eforms.Count > 0 Then

                                            Dim DocEform As Eform = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, m_Document.EformID), Eform)
                                            ' Structured eforms are merged locally, with
                                            ' MergeStart attached only for the duration of that
                                            ' call. The merged result overwrites the temp path
                                            ' used for this document.
                                            If DocEform.Type = FBEnumerations.EformType.Structured Then
                                                AddHandler FBBusiness.MergeStart, AddressOf Me.MergeStart
                                                Dim d As Document = FBBusiness.MergeEform(ParentFile, m_Document, DocEform, "MAIN")
                                                RemoveHandler FBBusiness.MergeStart, AddressOf Me.MergeStart

                                                'Save to Disk so iFrame can access it (File cannot be loaded into iFrame as it doesn't if accessed from a temp file)
                                                d.SaveToDisk(Me.m_FileName)

                                                WebBrowser_Doc.Navigate(Me.m_FileName)
                                                WebBrowser_Doc.Visible = True
                                            Else
                                                ' Other eform types are shown by the site's eform
                                                ' designer view, reached through the same logon
                                                ' redirect.
                                                Dim imgURL As String = m_DocumentViewer.SiteURL & "LogOn.aspx?FBGUID=" & FBBusiness.LoggedInUser.FBGUID & "&ReturnUrl=" & System.Web.HttpUtility.UrlEncode("EformDesigner/View?EformId=" & DocEform.EformID & "&DocumentID=" & m_DocumentID)
                                                WebBrowser_Doc.Navigate(imgURL)
                                                WebBrowser_Doc.Visible = True
                                            End If
                                        Else
                                            Dim imgURL As String = m_DocumentViewer.SiteURL & "LogOn.aspx?FBGUID=" & FBBusiness.LoggedInUser.FBGUID & "&ReturnUrl=" & System.Web.HttpUtility.UrlEncode("EformDesigner/View?EformId=" & m_Document.EformID & "&DocumentID=" & m_DocumentID)
                                            WebBrowser_Doc.Navigate(imgURL)
                                            WebBrowser_Doc.Visible = True
                                        End If

                                    End If


                                End If
                            ElseIf m_Document.IsMasterSheet Then
                                ' The master sheet is merged with its divider into HTML beside the
                                ' temp file (m_FileName & ".htm"). Without content or a matching
                                ' divider nothing is shown, and completion is raised with an empty
                                ' view.
                                If m_Document.BinaryData IsNot Nothing Then
                                    RaiseEvent StatusChanged(My.Resources.Doc_View_String10)
                                    Dim Divider As Divider = m_Project.Dividers.FindDivider(m_Document.Divider)
                                    If Divider IsNot Nothing Then
                                        Try
                                            ' A failed write or merge reports its own error and
                                            ' exits before the browser is touched.
                                            System.IO.File.WriteAllText(m_FileName & ".htm", FBFunctions.MergeMasterSheet(m_Document, Divider))
                                        Catch ex As Exception
                                            Me.ResumeLayout()
                                            Me.Enabled = True
                                            RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String11))

                                            Exit Function
                                        End Try

                                        'Now show in browser
                                        SetupBrowser()

                                        If WebBrowser_Doc IsNot Nothing Then
                                            Try
                                                BrowserNavigating = True
                                                WebBrowser_Doc.Navigate(m_FileName & ".htm")
                                                WebBrowser_Doc.Visible = True
                                            Catch ex As Exception
                                                Me.ResumeLayout()
                                                Me.Enabled = True
                                                RaiseEvent DocumentShowError(New System.Exception(My.Resources.Doc_View_String12))
                                                Exit Function

                                            End Try
                                        Else
                                        End If
                                    End If
                                End If

                            Else
                                ' The fallback shows the document's extension on the
                                ' unsupported-type panel.
                                lblDocType.Text = m_Document.Extension
                                pnlUnsupported.Visible = True
                            End If
                        Catch ex As Exception
                            ' Unlike the earlier failures, this passes the actual exception to
                            ' DocumentShowError.
                            Me.ResumeLayout()
                            Me.Enabled = True
                            RaiseEvent DocumentShowError(ex)
                            Exit Function
                        End Try
                    End If
                End If
            Else
                ' Content was unavailable and no viewer applies, so the view is left empty but the
                ' show still counts as a success.
                Me.ResumeLayout()
                Me.Enabled = True
                RaiseEvent DocumentShowComplete()
                Return True
            End If

            ' When a browser navigation was started, this method does not raise completion.
            If Not BrowserNavigating Then RaiseEvent DocumentShowComplete()

            Me.Enabled = True

            Me.ResumeLayout()

            ' Signature checks run only for a positive DocumentID, after the view is enabled, so
            ' any message appears over the shown document.
            If m_Document.DocumentID > 0 Then
                Try
                    ' Only active JalneVan-type signatures are filled, once per document. Fill
                    ' errors are swallowed and Count is read anyway.
                    If Not m_Document.DocumentSigs.Filled Then
                        m_Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                        m_Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                        m_Document.DocumentSigs.Fill()
                    End If
                Catch ex As Exception
                End Try

                If m_Document.DocumentSigs.Count > 0 Then
                    Dim DoNotShowDocSig As Boolean = False
                    Dim DocSigMessage As String = My.Resources.Doc_View_String25

                    ' Handlers may rewrite the message text or set DoNotShowDocSig to suppress the
                    ' box.
                    RaiseEvent FB_DocView_DocSigs_MessageBox(DocSigMessage, DoNotShowDocSig)

                    If Not DoNotShowDocSig Then
                        MessageBox.Show(DocSigMessage, My.Resources.Doc_View_String26, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

            End If

            LogPoint_Int("Document ShowData - End")
            Return True

        End If


    End Function

End Class
End Namespace
