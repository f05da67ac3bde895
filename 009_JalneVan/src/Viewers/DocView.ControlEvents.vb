' Hosts the event handlers of the DocView user control. Mouse, click and focus events from its
' child controls are passed on as the control's own events, and the mouse wheel drives zooming,
' rotating and scrolling. A per-instance temp folder is set up on load. Documents that cannot be
' shown inside the control are opened in an outside program, read back in when the user saves, and
' removed when the parent form closes. It also fills e-form merge templates with the submit URLs a
' web form posts back to.
Imports JalneVan.Interfaces
Imports System.Windows.Forms

Imports Aspose.Words

Imports HtmlAgilityPack

Imports System.IO
Imports JalneVan.Interfaces.Viewers

Namespace Viewers
    Partial Public Class DocView
        Inherits UserControl
        Implements iDocView


#Region "DocView Code"

        ''' <summary>
        ''' Sets the starting layout, then prepares the temp folder. SetTempFolder only fills
        ''' m_TempFolder when it is still empty, so a folder that is already set by then is kept.
        ''' </summary>
        Private Sub DocView_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
            RichTextBox1.Dock = DockStyle.Fill
            PictureBox1.Left = 0
            PictureBox1.Top = 0
            SplitContainer1.Panel1Collapsed = True

            RaiseEvent FB_SetTempFolder_Before(m_TempFolder)
            SetTempFolder()
            ' Later code builds file paths by adding names straight onto m_TempFolder, so a
            ' trailing backslash is needed; "C:\tmp" becomes "C:\tmp\".
            If Not m_TempFolder.EndsWith("\") Then m_TempFolder &= "\"

            Try
                ' A folder that cannot be created is reported through DocumentShowError instead of
                ' being thrown, so loading still finishes.
                If Not My.Computer.FileSystem.DirectoryExists(m_TempFolder) Then My.Computer.FileSystem.CreateDirectory(m_TempFolder)
            Catch ex As Exception
                RaiseEvent DocumentShowError(New Exception(My.Resources.Doc_View_String20 & " - " & ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Any exception thrown by a handler of these events is swallowed, so a failing consumer
        ''' cannot break the browser's completion callback.
        ''' </summary>
        Private Sub WebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
            Try
                RaiseEvent StatusChanged(My.Resources.Doc_View_String21)
                RaiseEvent DocumentShowComplete()
            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' PictureBox1's wheel events are also handled by DocView_MouseWheel, so both this
        ''' forwarding and the zoom, rotate or scroll action run.
        ''' </summary>
        Private Sub PictureBox1_MouseWheel(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseWheel
            RaiseEvent MouseWheelMove(sender, e)
        End Sub

        ''' <summary>
        ''' Child controls raise GotFocus, Click and DoubleClick again with Me as sender, so
        ''' consumers only deal with the DocView and never with its inner controls.
        ''' </summary>
        Private Sub DocView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
            RaiseEvent GotFocus(Me)
        End Sub

        Private Sub Event_WebBrowser_GotFocus(sender As Object, e As System.EventArgs)
            RaiseEvent GotFocus(Me)
        End Sub

        Private Sub picFocus_Click(sender As Object, e As System.EventArgs) Handles picFocus.Click
            RaiseEvent Click(Me, e)
        End Sub

        Private Sub picFocus_DoubleClick(sender As Object, e As System.EventArgs) Handles picFocus.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Private Sub PictureBox2_MouseDown(sender As Object, e As MouseEventArgs) Handles picFocus.MouseDown
            RaiseEvent GotFocus(Me)
        End Sub

        Private Sub Panel2_Click(sender As Object, e As System.EventArgs) Handles Panel2.Click

            RaiseEvent Click(Me, e)
        End Sub

        Private Sub SplitContainer1_Click(sender As Object, e As System.EventArgs) Handles SplitContainer1.Click
            RaiseEvent Click(Me, e)
        End Sub

        Private Sub Panel2_DoubleClick(sender As Object, e As System.EventArgs) Handles Panel2.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Private Sub SplitContainer1_DoubleClick(sender As Object, e As System.EventArgs) Handles SplitContainer1.DoubleClick
            RaiseEvent DoubleClick(Me, e)
        End Sub

        ''' <summary>
        ''' AutoScrollPosition is negative once the panel is scrolled; after scrolling 120 pixels
        ''' down, m_StartPoint.Y becomes -120.
        ''' </summary>
        Private Sub ViewPanel_Scroll(sender As Object, e As ScrollEventArgs) Handles ViewPanel.Scroll
            m_StartPoint.X = ViewPanel.AutoScrollPosition.X
            m_StartPoint.Y = ViewPanel.AutoScrollPosition.Y
        End Sub

#End Region ' DocView Code

#Region "WatermarkCode"

        ''' <summary>
        ''' Adds a "DocView - " prefix to every log message before raising LogPoint.
        ''' </summary>
        Private Sub LogPoint_Int(ByVal Message As String)
            RaiseEvent LogPoint("DocView - " & Message)
        End Sub

        ''' <summary>
        ''' Builds a unique folder under the common temp location, named by a new GUID in "D" form
        ''' and ending in "\", so two controls never share files. A failed create is reported
        ''' through HandleError, but the path is still assigned.
        ''' </summary>
        Private Sub SetTempFolder()
            If m_TempFolder = String.Empty Then
                'Set temperaty folder 
                m_TempFolder = JalneVan.UI.Viewers.UIFunctions.GetTempFolder()

                Try
                    If Not My.Computer.FileSystem.DirectoryExists(m_TempFolder) Then My.Computer.FileSystem.CreateDirectory(m_TempFolder)
                Catch ex As Exception
                    FBFunctions.HandleError(My.Resources.Doc_View_String19)
                End Try

                m_TempFolder = System.IO.Path.Combine(m_TempFolder, System.Guid.NewGuid().ToString("D") & "\")

                Try
                    If Not My.Computer.FileSystem.DirectoryExists(m_TempFolder) Then My.Computer.FileSystem.CreateDirectory(m_TempFolder)
                Catch ex As Exception
                    FBFunctions.HandleError(My.Resources.Doc_View_String19)
                End Try
            End If
        End Sub

#End Region 'WatermarkCode

#Region "Extended Document Code"

        ''' <summary>
        ''' Returns True when the directory already exists, was created, or fileName has no
        ''' directory part (for example "a.doc" gives an empty name). Returns False only when
        ''' creating the directory throws.
        ''' </summary>
        Private Function SetViewerDirectory(fileName As String) As Boolean
            Dim dirName As String = Path.GetDirectoryName(fileName)
            Try
                If (Not String.IsNullOrEmpty(dirName)) AndAlso (Not Directory.Exists(dirName)) Then
                    Directory.CreateDirectory(dirName)
                End If
            Catch ex As Exception
                If Not Directory.Exists(dirName) Then
                    Dim fbEx As New FBException(ex.Message, ex)
                End If
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Shows a document the viewer cannot display by handing it to the operating system. Every
        ''' early exit calls ResumeLayout before raising DocumentShowError.
        ''' </summary>
        Private Sub OpenDocExternal()
            If m_TempFolder = String.Empty Then
                'No of the temp folder has been set.
                ResumeLayout()
                RaiseEvent DocumentShowError(New Exception(My.Resources.Doc_View_String22))
                Exit Sub
            End If

            ' External documents are stored as a link. The first matching
            ' ExternalDocumentsCollection entry for this DocumentID supplies the target.
            If Document.Extension = "EXTERNALDOC" Then
                Dim extDocs As ExternalDocumentsCollection = New ExternalDocumentsCollection()
                FBBusiness.WireCollection(extDocs)
                extDocs.Filter.DocumentID = Document.DocumentID
                extDocs.Fill()

                Try

                    If extDocs.Count > 0 Then
                        Dim externalUri As Uri = Nothing
                        ' Only an absolute http or https URI gets through to Process.Start.
                        ' Anything else, including an empty collection, ends in the same error.
                        If Not Uri.TryCreate(extDocs(0).ExternalToken, UriKind.Absolute, externalUri) OrElse
                           (externalUri.Scheme <> Uri.UriSchemeHttp AndAlso externalUri.Scheme <> Uri.UriSchemeHttps) Then
                            Throw New Exception("External document url does not available.")
                        End If
                        Process.Start(extDocs(0).ExternalToken)
                    Else
                        Throw New Exception("External document url does not available.")
                    End If
                Catch ex As Exception
                    ResumeLayout()
                    RaiseEvent DocumentShowError(ex)
                    Exit Sub
                End Try


            Else
                Dim cancel As Boolean = False
                ' A handler can set cancel to skip writing the file, for example when it has
                ' already written it. The After event is raised either way.
                RaiseEvent FB_SaveDocToTempFolder_Before(m_Document, m_FileName, cancel)

                If Not cancel Then
                    If Not m_Document.SaveToDisk(m_FileName) Then
                        ResumeLayout()
                        RaiseEvent DocumentShowError(New Exception(My.Resources.Doc_View_String9))
                        Exit Sub
                    End If
                End If
                RaiseEvent FB_SaveDocToTempFolder_After(m_Document, m_FileName)

                Try
                    ' Opens the temp file with the program associated with its extension. The save
                    ' controls are shown only after that works, so the user can bring the edited
                    ' file back in through SaveExternalDoc.
                    Process.Start(m_FileName)
                    btnUnsupported_Save.Visible = True
                    lnkUnsupported_Save.Visible = True
                    lnkUnsupported_SaveDesc.Visible = True
                Catch ex As Exception
                    ResumeLayout()
                    RaiseEvent DocumentShowError(ex)
                    Exit Sub
                End Try
            End If
        End Sub

        Private Sub btnUnsupported_Open_Click(sender As Object, e As System.EventArgs) Handles btnUnsupported_Open.Click
            OpenDocExternal()
        End Sub

        Private Sub lnkUnsupported_Open_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUnsupported_Open.LinkClicked
            OpenDocExternal()
        End Sub

        Private Sub lnkUnsupported_OpenDesc_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUnsupported_OpenDesc.LinkClicked
            OpenDocExternal()
        End Sub

        ''' <summary>
        ''' Reads the file the outside program may have changed back into m_Document (only if it
        ''' still exists), then raises DocView_DocumentSave. Handler exceptions from that event are
        ''' ignored, while load failures go to DocumentShowError.
        ''' </summary>
        Private Sub SaveExternalDoc()
            Try
                If System.IO.File.Exists(m_FileName) Then
                    m_Document.LoadFromDisk(m_FileName, True)
                End If
                Try
                    RaiseEvent DocView_DocumentSave()
                Catch ex As Exception
                    ' Might be an old app?
                End Try
            Catch ex As Exception
                RaiseEvent DocumentShowError(ex)
            End Try

        End Sub

        ''' <summary>
        ''' Saves the current document to disk in the appropriate format.
        ''' </summary>
        ''' <param name="fileName"></param>
        Public Sub SaveToDisk(fileName As String) Implements iDocView.SaveToDisk
            ' A web e-form shown in the browser is saved as the browser's current body markup
            ' instead of the stored document. Only the body element is written, and an existing
            ' file is overwritten.
            If m_Document.IsWebEform AndAlso WebBrowser_Doc IsNot Nothing Then
                Dim wb = DirectCast(WebBrowser_Doc, WebBrowser)

                System.IO.File.WriteAllText(fileName, wb.Document.Body.OuterHtml)
            Else
                m_Document.SaveToDisk(fileName)
            End If
        End Sub

        Private Sub btnUnsupported_Save_Click(sender As Object, e As System.EventArgs) Handles btnUnsupported_Save.Click
            SaveExternalDoc()
        End Sub

        Private Sub lnkUnsupported_Save_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUnsupported_Save.LinkClicked
            SaveExternalDoc()
        End Sub

        Private Sub lnkUnsupported_SaveDesc_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUnsupported_SaveDesc.LinkClicked
            SaveExternalDoc()
        End Sub

#End Region ' Extended Document Code


#Region "Viewer Guide Code (Moving Top and bottom line)"

        ''' <summary>
        ''' The guide line is dragged with a flag that is set on MouseDown, cleared on MouseUp and
        ''' checked in MouseMove.
        ''' </summary>
        Private Sub picViewerGuide_MouseDown(sender As Object, e As MouseEventArgs) Handles picViewerGuide.MouseDown
            m_ViewerGuideMoving = True
        End Sub

        Private Sub picViewerGuide_MouseMove(sender As Object, e As MouseEventArgs) Handles picViewerGuide.MouseMove
            If m_ViewerGuideMoving Then
                ' The flag is cleared while the move is handled, so MouseMove events that DoEvents
                ' delivers during this call do nothing. It is set again afterwards only while a
                ' button is still held.
                m_ViewerGuideMoving = False
                Debug.Print("Start:" & picViewerGuide.Top)
                ' Keeps the guide inside the control. A Top below 5 snaps to 6, and with Height
                ' 400 a Top above 395 snaps to 394. Both cases return without restoring the flag,
                ' so the drag stops until the next MouseDown.
                If picViewerGuide.Top < 5 Then
                    picViewerGuide.Top = 6
                    Exit Sub
                End If

                If picViewerGuide.Top > Me.Height - 5 Then
                    picViewerGuide.Top = Me.Height - 6
                    Exit Sub
                End If
                'you need to add the distance in the Y
                'before you had just current.Y of the mouse
                'that would allways leave the pic at the mouse
                '(0,0)
                picViewerGuide.Top = picViewerGuide.Top + e.Y
                Debug.Print("End:" & picViewerGuide.Top)
                Application.DoEvents()
                If Control.MouseButtons <> MouseButtons.None Then m_ViewerGuideMoving = True
            End If
        End Sub

        Private Sub picViewerGuide_MouseUp(sender As Object, e As MouseEventArgs) Handles picViewerGuide.MouseUp
            m_ViewerGuideMoving = False
        End Sub

#End Region 'Viewer Guide Code (Moving Top and bottom line)

#Region "Unknown Code"
        ''' <summary>
        ''' A right-click passes the point in screen coordinates and the selected text, so a
        ''' consumer can show a menu at the pointer that acts on the selection.
        ''' </summary>
        Private Sub RichTextBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles RichTextBox1.MouseDown
            If e.Button = MouseButtons.Right Then
                RaiseEvent FB_RightClick(RichTextBox1.PointToScreen(e.Location), RichTextBox1.SelectedText)
            End If
        End Sub
#End Region 'Unknown Code

#Region "DocView Events Code"

        ''' <summary>
        ''' ModifierKeys is compared for equality, so only Ctrl alone zooms and only Shift alone
        ''' rotates. Ctrl+Shift, for instance, falls through to plain scrolling. A negative Delta
        ''' (wheel toward the user) zooms out or rotates right.
        ''' </summary>
        Private Sub DocView_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel, PictureBox1.MouseWheel
            If ModifierKeys = Keys.Control Then 'Ctrl + Mouse wheel

                If e.Delta < 0 Then
                    ZoomOut()
                Else
                    ZoomIn()
                End If

            ElseIf ModifierKeys = Keys.Shift Then 'Shift + Mouse wheel
                If e.Delta < 0 Then
                    Me.RotateRight()
                Else
                    Me.RotateLeft()
                End If

            Else ' Just Mouse wheel
                ScrollDoc(e.Delta)
            End If
        End Sub

        Private Sub DocView_ParentChanged(sender As Object, e As System.EventArgs) Handles Me.ParentChanged
            ' ParentForm can be Nothing while the control is not yet on a form. AddHandler then
            ' throws, and the exception is ignored.
            If Me.Parent IsNot Nothing Then
                ' This allows us to trap the parent form closing event to determine if
                ' the form is being closed. 
                Try
                    AddHandler Me.ParentForm.FormClosing, AddressOf ParentFormClosing
                Catch ex As Exception
                End Try

                ' Handle mouse events in a form if the parent form isn't the main form (Kind of a hack, but it works.)
                Try
                    AddHandler Me.ParentForm.MouseWheel, AddressOf DocView_MouseWheel
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Runs when the hosting form closes. The close can be vetoed, and otherwise the document,
        ''' viewer, form and temp files are released.
        ''' </summary>
        Private Sub ParentFormClosing(sender As Object, e As FormClosingEventArgs)
            Try
                ' NextDocument is Nothing and FormClosing is True, so handlers know the whole form
                ' is closing rather than the view switching documents. Cancel puts m_OldDocument
                ' back and keeps the form open, so nothing below runs.
                If m_OldDocument IsNot Nothing Then
                    Dim args = New FBEventArgs.DocumentClosingEventArgs()
                    args.Cancel = False
                    args.NextDocument = Nothing
                    args.FormClosing = True
                    RaiseEvent DocumentClosing2(Me, m_OldDocument, args)
                    If args.Cancel Then
                        m_Document = m_OldDocument
                        e.Cancel = True
                        Exit Sub
                    End If

                End If

                Me.CloseDocument()
            Catch ex As Exception
                ' A failure while closing the document is only logged, so the cleanup below still
                ' runs.
                LogPoint_Int("DocView : " & DateTime.Now.ToString & " - " &
                                   "Error While Deleting Document - DELETE Document Failed - " &
                                   ex.Message)
            End Try

            Try
                If m_DocumentViewer IsNot Nothing Then
                    m_DocumentViewer.Dispose()
                End If
                ' The sender form is disposed here, inside its own FormClosing handler.
                CType(sender, Form).Dispose()

                GC.Collect()

                LogPoint_Int("DocView : " & DateTime.Now.ToString & " - " & "Deleting all sub directories from content.fb - Start")

                ' m_TempFolder ends in "\", so GetParent returns the per-instance folder itself.
                ' For example, "C:\base\1234…\" gives "C:\base\1234…", and only its subfolders
                ' are removed; folders of other controls under the base are kept.
                Dim SubDirs As DirectoryInfo() = Directory.GetParent(m_TempFolder).GetDirectories()
                For Each SubDir As DirectoryInfo In SubDirs
                    If SubDir.Exists Then
                        SubDir.Delete(True)
                    End If
                Next

                LogPoint_Int("DocView : " & DateTime.Now.ToString & " - " & "Deleting all sub directories from content.fb - End")

                ' After the subfolders are gone, the instance folder itself is removed. Errors in
                ' any cleanup step are logged, not thrown.
                If Directory.Exists(m_TempFolder) Then
                    Directory.Delete(m_TempFolder, True)
                End If
            Catch ex As Exception
                LogPoint_Int("DocView : " & DateTime.Now.ToString & " - " & "Error While Deleting Document - Delete Document Failed - " & ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' This is the resize function that occurs for the control to scale up or down
        ''' based on the initial zoom setting.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DocView_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
            ' Re-applies the starting zoom mode on every resize, but only while the image view is
            ' visible. An unknown mode is treated as zoom to height.
            If PictureBox1.Visible Then
                If m_InitZoom = FBEnumerations.ZoomMode.ZoomToWidth Then
                    Me.ZoomToWidth()
                ElseIf m_InitZoom = FBEnumerations.ZoomMode.ZoomToHeight Then
                    Me.ZoomToHeight()
                ElseIf m_InitZoom = FBEnumerations.ZoomMode.ZoomToActualSize Then
                    Me.ZoomToActualSize()
                Else 'default to Zoom to Height
                    Me.ZoomToHeight()
                End If
            End If
        End Sub

        Private Sub PictureBox1_MouseEnter(sender As Object, e As System.EventArgs) Handles PictureBox1.MouseEnter
        End Sub

        ''' <summary>
        ''' Allows an outside consumer to know when the Viewer sets or changes the document viewer object.
        ''' </summary>
        ''' <param name="viewer"></param>
        ''' <remarks>This method is strictly used by DocView for WinForms.</remarks>
        Public Sub SetDocumentViewerObject(viewer As DocumentViewer)
            Me.DocumentViewer = viewer
        End Sub

        Private Sub PictureBox1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles PictureBox1.PreviewKeyDown
            RaiseEvent FB_Image_KeyDown(sender, e)
        End Sub

        Private Sub PictureBox1_MouseLeave(sender As Object, e As System.EventArgs) Handles PictureBox1.MouseLeave
            RaiseEvent FB_Image_MouseLeave(sender, e)
        End Sub

#End Region

        ''' <summary>
        ''' Fills the URL placeholders of an e-form template. Each URL points to the HtmlEformSubmit
        ''' handler and carries the document ID and the logged-in user's FBGUID.
        ''' </summary>
        Private Sub MergeStart(EformMerge As EformMerge, RowNumber As Long, business As Business.BaseBusiness)
            If RowNumber = 0 Then
                'Herkommende Template

                Try
                    ' If building a URL throws, for example in GetSiteUrl or when LoggedInUser is
                    ' missing, every placeholder becomes a JavaScript alert instead, so the form
                    ' still renders but cannot submit.
                    EformMerge.Data_Replace("URL", FBFunctions.GetSiteUrl(business) & "output/HtmlEformSubmit.ashx?method=FB_SAVEDATA&documentId=" & m_Document.DocumentID & "&FBGUID=" & business.LoggedInUser.FBGUID)
                    EformMerge.Data_Replace("URLDETAIL", FBFunctions.GetSiteUrl(business) & "output/HtmlEformSubmit.ashx?method=FB_EDITDETAIL(0)&documentId=" & m_Document.DocumentID & "&FBGUID=" & business.LoggedInUser.FBGUID)
                    EformMerge.Data_Replace("URLDELETE", FBFunctions.GetSiteUrl(business) & "output/HtmlEformSubmit.ashx?method=FB_DELETEDETAIL(0)&documentId=" & m_Document.DocumentID & "&FBGUID=" & business.LoggedInUser.FBGUID)
                Catch ex As Exception
                    EformMerge.Data_Replace("URL", "JavaScript:alert('Save not possible');")
                    EformMerge.Data_Replace("URLDETAIL", "JavaScript:alert('Save not possible');")
                    EformMerge.Data_Replace("URLDELETE", "JavaScript:alert('Save not possible');")
                End Try

                Try
                    ' Each detail row gets actions numbered from 1. With three rows, the rows
                    ' receive FB_EDITDETAIL(1) to FB_EDITDETAIL(3) and FB_DELETEDETAIL(1) to
                    ' FB_DELETEDETAIL(3). Failures here are ignored.
                    Dim lHowManyRows As Long = EformMerge.Detail_GetRowCount()
                    Dim lCount As Long
                    For lCount = 1 To lHowManyRows
                        EformMerge.Detail_Replace(lCount, "URLDETAIL", "FB_EDITDETAIL(" & lCount.ToString & ")")
                        EformMerge.Detail_Replace(lCount, "URLDELETE", "FB_DELETEDETAIL(" & lCount.ToString & ")")
                    Next
                Catch ex As Exception
                End Try
            Else

                Try
                    ' For a detail row, both URL and URLDETAIL save that row; RowNumber 2 gives
                    ' method=FB_SAVEDETAIL(2). URLDELETE is cleared, so a detail form offers no
                    ' delete.
                    EformMerge.Data_Replace("URL", FBFunctions.GetSiteUrl(business) & "output/HtmlEformSubmit.ashx?method=FB_SAVEDETAIL(" & RowNumber.ToString & ")&documentId=" & m_Document.DocumentID & "&FBGUID=" & business.LoggedInUser.FBGUID)
                    EformMerge.Data_Replace("URLDETAIL", FBFunctions.GetSiteUrl(business) & "output/HtmlEformSubmit.ashx?method=FB_SAVEDETAIL(" & RowNumber.ToString & ")&documentId=" & m_Document.DocumentID & "&FBGUID=" & business.LoggedInUser.FBGUID)
                    EformMerge.Data_Replace("URLDELETE", String.Empty)
                Catch ex As Exception
                    EformMerge.Data_Replace("URL", "JavaScript:alert('Save not possible');")
                    EformMerge.Data_Replace("URLDETAIL", "JavaScript:alert('Save not possible');")
                    EformMerge.Data_Replace("URLDELETE", "JavaScript:alert('Save not possible');")
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Signatures of the control's events. DocumentClosing2 passes the closing document and
        ''' args that handlers can cancel, and the annotation events pass the Graphics target
        ''' together with the scale Factor used for drawing.
        ''' </summary>
        Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Delegate Sub DocumentClosing2EventHandler(DocView As DocView, Document As Document, e As FBEventArgs.DocumentClosingEventArgs)
        Public Delegate Sub DoubleClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Delegate Sub FB_After_DrawAnnotationsEventHandler(GraphicsObject As Graphics, Annotations As AnnotationCollection, Factor As Single)
        Public Delegate Sub FB_Before_DrawAnnotationsEventHandler(GraphicsObject As Graphics, Annotations As AnnotationCollection, Factor As Single)
        Public Delegate Sub FB_Image_KeyDownEventHandler(sender As Object, e As PreviewKeyDownEventArgs)
        Public Delegate Sub FB_Image_MouseDownEventHandler(sender As Object, e As MouseEventArgs)
        Public Delegate Sub FB_Image_MouseLeaveEventHandler(sender As Object, e As System.EventArgs)
        Public Delegate Sub FB_Image_MouseUpEventHandler(sender As Object, e As MouseEventArgs)
        Public Delegate Sub lstThumbsSelectedIndexChangedEventHandler(sender As Object, e As System.EventArgs)

    End Class
End Namespace
