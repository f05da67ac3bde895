' Manages the viewer's side panels and status area around the document view. It maps the view-mode
' buttons onto the current document view, enables annotation tools by the selected annotation's
' type, and shows status or error text that a timer later replaces with the document ID.
' ShowPanels is the one place that turns panel button Checked states into split-container layout,
' which is why each panel button handler calls it. The notes, full-text and signature handlers
' share a path: a lock check through LockEventRaiser, then a permission check, then a save on
' m_Document. SetDocSig writes picSign.Tag, and picSign_Click reads it to choose between sign and
' unsign.
Imports System.IO
Imports JalneVan.Core
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Annotations

#Region " Document View "

Namespace Viewers

    Partial Public Class DocumentViewer
        Inherits BaseViewer

#Region " Annotation "

        ''' <summary>
        ''' Derives m_ViewMode from the toolbar buttons. Pan wins over annotation, and Zoom is the
        ''' fallback when neither is checked. The mode is then pushed to the current document view.
        ''' </summary>
        Private Sub SetViewMode()

            If btnViewModePan.Checked Then
                m_ViewMode = FBEnumerations.ViewModeEnum.Pan
            ElseIf btnViewModeAnnotation.Checked Then
                m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit
            Else
                m_ViewMode = FBEnumerations.ViewModeEnum.Zoom
            End If

            ' The annotation toolbar appears only in annotation-edit mode with a loaded document,
            ' and even then only when m_EnableAnnotations is set. Every other mode hides it.
            If m_ViewMode = FBEnumerations.ViewModeEnum.AnnotationEdit AndAlso Me.m_Document IsNot Nothing Then
                AnnotationToolStrip.Visible = m_EnableAnnotations
            Else
                AnnotationToolStrip.Visible = False
            End If


            ' With no document view yet, the mode is only stored in m_ViewMode and is not applied
            ' anywhere.
            If m_CurrentDocView IsNot Nothing Then

                m_CurrentDocView.SetViewMode(m_ViewMode)

            End If

        End Sub

        ''' <summary>
        ''' Enables annotation tools from the type of the annotation selected in the document view.
        ''' With no view or no selection, the font, color, delete and opacity tools are all
        ''' disabled.
        ''' </summary>
        Private Sub SetAnnoButtons()
            If m_CurrentDocView Is Nothing OrElse m_CurrentDocView.CurrentAnnotation Is Nothing Then
                AnnoFont.Enabled = False
                AnnoColor.Enabled = False
                AnnoDelete.Enabled = False
                AnnoOpacity.Enabled = False
            Else
                Dim Anno As Annotation = m_CurrentDocView.CurrentAnnotation

                ' Opacity is decided in two steps: here it is turned off for sticky notes, and
                ' below it is also turned off for redactions and stamps.
                AnnoOpacity.Enabled = Not (Anno.Type = FBEnumerations.AnnoType.Sticky)
                ' Burn-in needs all three conditions: a non-sticky annotation, a document whose
                ' LockedBy is zero, and the applied group's BurnInAnnotations right.
                AnnoBurnIn.Enabled = Anno.Type <> FBEnumerations.AnnoType.Sticky AndAlso m_Document.LockedBy = 0 AndAlso AppliedGroup.BurnInAnnotations
                AnnoColor.Enabled = Not (Anno.Type = FBEnumerations.AnnoType.Stamp)
                ' Font is editable only for Text and Sticky annotations. The line above makes
                ' color available for every type except Stamp.
                AnnoFont.Enabled = Anno.Type = FBEnumerations.AnnoType.Text OrElse Anno.Type = FBEnumerations.AnnoType.Sticky
                ' Example: a Redaction is True after the first opacity step but ends False here,
                ' while a Text annotation stays True through both steps.
                AnnoOpacity.Enabled = AnnoOpacity.Enabled AndAlso Anno.Type <> FBEnumerations.AnnoType.Redaction AndAlso Not (Anno.Type = FBEnumerations.AnnoType.Stamp)
                AnnoDelete.Enabled = True
            End If
        End Sub

#End Region

#Region " Viewer Functions "

        ''' <summary>
        ''' Interface entry point; it always reports a non-error status.
        ''' </summary>
        Public Sub ShowStatus(ByVal StatusText As String) Implements Interfaces.Viewers.iDocumentViewer.ShowStatus

            ShowStatus(StatusText, False)

        End Sub

        ''' <summary>
        ''' Shows a status or error message and arms tmrStatusClear. That timer's Tick calls back
        ''' here with an empty string, which restores the document ID label.
        ''' </summary>
        Private Sub ShowStatus(ByVal StatusText As String,
                               ByVal IsError As Boolean)


            Try

                'stop the clear status timer if it was already enabled.  This avoids
                'problems where a error screen will display but then the timer will fire
                'and clear the error - which we don't want
                tmrStatusClear.Enabled = False
                ' Plain statuses stay for 3 seconds. Errors raise this to 10 seconds below, so an
                ' error stays visible longer before tmrStatusClear_Tick resets it.
                tmrStatusClear.Interval = 3000
                lblStatus.Visible = False
                lblError.Visible = False

                ' An empty text is the reset path used by the timer: both labels stay hidden and
                ' lblDocID goes back to the document ID.
                If StatusText <> String.Empty Then

                    ' Non-empty text also replaces lblDocID and is sent to listeners through
                    ' FB_StatusChanged before any error handling.
                    lblDocID.Text = StatusText
                    RaiseEvent FB_StatusChanged(StatusText)

                    If IsError Then

                        lblError.Visible = True
                        tmrStatusClear.Interval = 10000
                        lblError.Text = StatusText
                        ' Errors reach host code as an exception event and also open a modal
                        ' message box, so the caller waits until the user closes it.
                        RaiseEvent FB_ShowDocumentError(New Exception(StatusText))
                        MessageBox.Show(StatusText, My.Resources.Document_Viewer_String44, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Else

                        lblStatus.Visible = True
                        lblStatus.Text = StatusText

                    End If

                Else

                    Try

                        ' Example: DocumentID 42 shows "(42)". When m_Document is Nothing, the
                        ' catch leaves the label blank instead of failing the reset.
                        lblDocID.Text = "(" & m_Document.DocumentID.ToString() & ")"

                    Catch ex As Exception

                        lblDocID.Text = String.Empty

                    End Try


                End If

                Try

                    ' DoEvents lets the label change paint at once while the UI thread is still
                    ' busy. The timer is re-armed only after it, so if DoEvents throws, no clear
                    ' is left pending.
                    Application.DoEvents()

                    'start a timer to clear the status
                    tmrStatusClear.Enabled = True

                Catch ex As Exception

                    'disregard any out of resource conditions
                    'this is only a status message so we don't want 
                    'any alarm cause by reporting a status
                    'occassionally we will see a out of resource generated by the
                    'application.doevents statement			

                End Try

            Catch ex As Exception

                'disregard any out of resource conditions
                'this is only a status message so we don't want 
                'any alarm cause by reporting a status
                'occassionally we will see a out of resource generated by the
                'application.doevents statement

            End Try

        End Sub

        ''' <summary>
        ''' Mirrors document population progress. The assignment is guarded because a value outside
        ''' the progress bar's Minimum to Maximum range throws.
        ''' </summary>
        Private Sub Document_PopulateProgress(ByVal Percent As Integer) Handles m_Document.PopulateProgress

            Try
                ProgressBar1.Value = Percent

            Catch
            End Try

            ' The progress panel is hidden at 0 and at 100 and visible in between; for example, 35
            ' shows it.
            pnlProgress.Visible = Not (Percent = 0 Or Percent = 100)

            ' Pumps messages so the bar repaints while population runs on the UI thread.
            Application.DoEvents()

        End Sub

        ''' <summary>
        ''' Opens the folder holding the current document's file. It does nothing for documents with
        ''' an EformID above zero, or when that folder does not exist.
        ''' </summary>
        Private Sub lblDocID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDocID.Click

            If m_CurrentDocView Is Nothing Then
                Exit Sub
            End If
            If m_CurrentDocView.Document.EformID > 0 Then
                Exit Sub
            End If

            If Not Directory.Exists(Path.GetDirectoryName(m_CurrentDocView.Document.PhysicalLocation)) Then
                Exit Sub
            End If

            ' Passing a directory path to Process.Start hands it to the shell, which opens the
            ' folder.
            Process.Start(Path.GetDirectoryName(m_CurrentDocView.Document.PhysicalLocation))

        End Sub

        ''' <summary>
        ''' The timer stops itself first. ShowStatus then re-enables it at its end with a 3-second
        ''' interval, so the document ID reset repeats every 3 seconds.
        ''' </summary>
        Private Sub tmrStatusClear_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatusClear.Tick

            Me.tmrStatusClear.Enabled = False

            ShowStatus(String.Empty)

        End Sub

        ''' <summary>
        ''' Delegates toolbar display to the current document view, when one exists.
        ''' </summary>
        Private Sub ShowToolbars()
            If Me.m_CurrentDocView IsNot Nothing Then
                Me.m_CurrentDocView.ShowToolbars()
            End If
        End Sub

        ''' <summary>
        ''' Delayed loader that stops itself first so it runs once. It then shows a status, lays out
        ''' the panels and refreshes the document info.
        ''' </summary>
        Private Sub tmrShowData_Tick(ByVal sender As Object,
                                         ByVal e As System.EventArgs)

            Try
                Me.tmrShowData.Stop()
                ShowStatus(My.Resources.Document_Viewer_String45)

                'show sigs/ revs / rels
                ShowPanels()

                'show doc info
                Me.RefreshDocumentInfo()


            Catch ex As Exception
                ' The message is shown only once the control has its window handle.
                If Me.IsHandleCreated() Then
                    MessageBox.Show(My.Resources.Document_Viewer_String125)
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Blinks each panel button whose panel has content: each tick toggles its background
        ''' between Transparent and CornflowerBlue. A button whose panel is empty is forced back to
        ''' Transparent, so it stops mid-blink.
        ''' </summary>
        Private Sub tmrFlags_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFlags.Tick


            ' Notes made only of whitespace count as empty and do not trigger the blink.
            If txtDocNotes.Text.Trim() <> String.Empty Then
                If btnPanelNotes.BackColor = Color.Transparent Then
                    btnPanelNotes.BackColor = Color.CornflowerBlue
                Else
                    btnPanelNotes.BackColor = Color.Transparent
                End If
            Else
                btnPanelNotes.BackColor = Color.Transparent
            End If

            ' Revisions, signatures and related documents use their list view's item count as the
            ' content test. The current-version row that SetDocRevs adds counts too, so the
            ' revision button blinks whenever revisions are listed.
            If lvRev.Items.Count > 0 Then
                If btnPanelRev.BackColor = Color.Transparent Then
                    btnPanelRev.BackColor = Color.CornflowerBlue
                Else
                    btnPanelRev.BackColor = Color.Transparent
                End If
            Else
                btnPanelRev.BackColor = Color.Transparent
            End If

            If lvSig.Items.Count > 0 Then
                If btnPanelSig.BackColor = Color.Transparent Then
                    btnPanelSig.BackColor = Color.CornflowerBlue
                Else
                    btnPanelSig.BackColor = Color.Transparent
                End If
            Else
                btnPanelSig.BackColor = Color.Transparent
            End If

            If lvRel.Items.Count > 0 Then
                If btnPanelRel.BackColor = Color.Transparent Then
                    btnPanelRel.BackColor = Color.CornflowerBlue
                Else
                    btnPanelRel.BackColor = Color.Transparent
                End If
            Else
                btnPanelRel.BackColor = Color.Transparent
            End If

        End Sub

        ''' <summary>
        ''' Unchecks every side-panel button and leaves only the document panel checked. The
        ''' re-layout then collapses the whole lower split area.
        ''' </summary>
        Private Sub btnPanelClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPanelClose.Click
            btnPanelNotes.Checked = False
            btnPanelInfo.Checked = False
            btnPanelSig.Checked = False
            btnPanelRev.Checked = False
            btnPanelRel.Checked = False
            btnPanelPlugins.Checked = False
            btnPanelCustom.Checked = False
            btnPanelRelFiles.Checked = False

            btnPanelDocument.Checked = True

            Me.ShowPanels()
        End Sub

        Private Sub btnPanelDocument_Click(sender As Object, e As System.EventArgs) Handles btnPanelDocument.Click

            Me.ShowPanels()

        End Sub

        ''' <summary>
        ''' Turns the panel button states into the collapsed state of each nested split container.
        ''' An outer panel collapses only when every inner panel it hosts is off, so no empty
        ''' splitter region shows.
        ''' </summary>
        Private Sub ShowPanels()

            Me.SplitScreen.Panel1Collapsed = (btnPanelDocument.Checked = False)
            Me.SplitNotesInfo.Panel1Collapsed = (btnPanelNotes.Checked = False)
            Me.SplitNotesInfo.Panel2Collapsed = (btnPanelInfo.Checked = False)
            Me.SplitSigRev.Panel1Collapsed = (btnPanelSig.Checked = False)
            Me.SplitSigRev.Panel2Collapsed = (btnPanelRev.Checked = False)
            ' Example: with Sig on and Rev off, SplitSigRev hides its second panel, but
            ' SplitSigRevRel keeps its first panel open because one of the pair is on.
            Me.SplitSigRevRel.Panel1Collapsed = (btnPanelSig.Checked = False And btnPanelRev.Checked = False)
            Me.SplitSigRevRel.Panel2Collapsed = (btnPanelRel.Checked = False)
            Me.SplitBottom.Panel1Collapsed = (btnPanelNotes.Checked = False And btnPanelInfo.Checked = False)
            Me.SplitBottom.Panel2Collapsed = (btnPanelSig.Checked = False And btnPanelRev.Checked = False And btnPanelRel.Checked = False)
            Me.SplitBottomLine.Panel1Collapsed = (btnPanelNotes.Checked = False And btnPanelInfo.Checked = False And btnPanelSig.Checked = False And btnPanelRev.Checked = False And btnPanelRel.Checked = False)
            Me.SplitBottomLine.Panel2Collapsed = (btnPanelRelFiles.Checked = False)

            ' The lower area of SplitScreen collapses only when all six content buttons that feed
            ' it are off. Plugins and Custom are not part of this test.
            Me.SplitScreen.Panel2Collapsed = (btnPanelNotes.Checked = False And btnPanelInfo.Checked = False And btnPanelSig.Checked = False And btnPanelRev.Checked = False And btnPanelRel.Checked = False And btnPanelRelFiles.Checked = False)

            If m_PanelsRemember Then
                ' The stored distance is measured from the bottom and is converted here to a
                ' top-based SplitterDistance. Example: height 800, stored value 200 and splitter
                ' width 4 give 800 - 204 = 596. A stored zero means nothing is remembered.
                If mSplitScreenDistance <> 0 Then Me.SplitScreen.SplitterDistance = Me.SplitScreen.Height - (mSplitScreenDistance + Me.SplitScreen.SplitterWidth)

                If mSplitBottomLineDistance <> 0 Then Me.SplitBottomLine.SplitterDistance = mSplitBottomLineDistance

            End If

            If btnPanelSig.Checked Then
                ' When either external signing option is enabled, the signature area shows the
                ' envelope panel and its list instead of the built-in signature panel.
                If m_DocuSignEnabled OrElse m_HelloSignEnabled Then
                    pnlDocumentSignatures.Visible = False
                    docuSignPanel.Visible = True
                    docuSignPanel.lvEnvelopes.Visible = True
                End If
            End If

            'updates the mnuPanels
            If Not Me.SplitScreen.Panel1Collapsed And btnPanelDocument.Checked = False Then
                ' A SplitContainer cannot have both panels collapsed, so collapsing Panel2 above
                ' re-expands Panel1 even when the document button was off. This re-checks the
                ' button to match.
                btnPanelDocument.Checked = True
            End If

            ' The related-documents button can stay checked only when m_DocumentRelationShips is
            ' on. Otherwise it is unchecked and hidden along with its split panel.
            btnPanelRel.Checked = btnPanelRel.Checked And m_DocumentRelationShips
            btnPanelRel.Visible = m_DocumentRelationShips
            SplitPanelRel.Visible = m_DocumentRelationShips
            pnlRelatedDocuments.Visible = btnPanelRel.Checked
            pnlSplitRelatedFiles.Visible = btnPanelRelFiles.Checked
            pnlPlugins.Visible = btnPanelPlugins.Checked
            pnlCustom.Visible = btnPanelCustom.Checked

            ' With no document loaded, the notes, info, signature, revision and related block
            ' collapses whatever the buttons say. The lower area then stays open only for related
            ' files.
            If m_Document Is Nothing Then
                SplitBottomLine.Panel1Collapsed = True
                SplitScreen.Panel2Collapsed = Not btnPanelRelFiles.Checked
            End If

        End Sub

        ''' <summary>
        ''' Saves the edited notes after three checks in order: the lock, then DocEdit permission,
        ''' then signatures. A signed document cannot have its notes changed.
        ''' </summary>
        Private Sub picSaveNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSaveNotes.Click

            Dim args As FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)

            ' When the lock is refused, the text box reverts to the stored notes, discarding the
            ' edit, and a string Tag is shown as the reason.
            If args.Cancel Then
                txtDocNotes.Text = m_Document.Notes
                If TypeOf args.Tag Is String Then MessageBox.Show(CStr(args.Tag), My.Resources.Document_Viewer_String42, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' A missing applied group does not block saving; only an explicit DocEdit of False
            ' does.
            If (Not Me.m_AppliedGroup Is Nothing) AndAlso (Me.m_AppliedGroup.DocEdit = False) Then
                MessageBox.Show(My.Resources.Document_Viewer_InsufficientPermissions_Document_Save, _
                    My.Resources.Document_Viewer_InsufficientPermissions_Title, MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            Else

                ' Any signature in DocumentSigs, as last filled by SetDocSig, blocks the save and
                ' shows a status and a message instead.
                If Me.m_Document.DocumentSigs.Count = 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()

                    If Me.m_Document IsNot Nothing Then

                        Me.m_Document.Notes = Me.txtDocNotes.Text

                        Try
                            ' The confirmation appears only when SaveNotes returns a positive
                            ' value and prompts are not disabled. A zero or negative result saves
                            ' without a message.
                            If m_Document.SaveNotes() > 0 AndAlso m_DisableConfirmationPrompt = False Then

                                MessageBox.Show(My.Resources.Document_Viewer_String46, _
                                  My.Resources.Document_Viewer_String47, MessageBoxButtons.OK, _
                                  MessageBoxIcon.Information)

                            End If

                        Catch ex As Exception


                            MessageBox.Show(ex.Message, My.Resources.Document_Viewer_String42, _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Try


                    End If

                    ' The cursor is restored after the save attempt, including when an exception
                    ' was caught above.
                    Me.Cursor = Cursors.Default
                Else
                    Me.ShowStatus(My.Resources.Document_Viewer_String40)
                    MessageBox.Show(My.Resources.Document_Viewer_String41, My.Resources.Document_Viewer_String42, _
                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End Sub

        Private Sub btnPanelNotes_Click(sender As Object, e As System.EventArgs) Handles btnPanelNotes.Click

            Me.ShowPanels()

        End Sub

        ''' <summary>
        ''' Same flow as picSaveNotes_Click, but for the full text, saved with the FullTextOnly
        ''' style. Here the success message shows on any non-zero result and ignores
        ''' m_DisableConfirmationPrompt, and errors show a fixed resource message instead of the
        ''' exception text.
        ''' </summary>
        Private Sub picSaveFullText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSaveFullText.Click

            Dim args As FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)

            If args.Cancel Then
                ' When the lock is refused, the rich text box reverts to the stored full text.
                rtfFullText.Text = m_Document.FullText
                If TypeOf args.Tag Is String Then MessageBox.Show(CStr(args.Tag), My.Resources.Document_Viewer_String42, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If (Not Me.m_AppliedGroup Is Nothing) AndAlso (Me.m_AppliedGroup.DocEdit = False) Then
                MessageBox.Show(My.Resources.Document_Viewer_InsufficientPermissions_Document_Save, _
                    My.Resources.Document_Viewer_InsufficientPermissions_Title, MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            Else

                If Me.m_Document.DocumentSigs.Count = 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()

                    If Me.m_Document IsNot Nothing Then

                        Me.m_Document.FullText = Me.rtfFullText.Text

                        Try
                            If (Me.m_Document.Save(False, FBEnumerations.DocumentSaveStyle.FullTextOnly) <> 0) Then
                                MessageBox.Show(My.Resources.Document_Viewer_String130, _
                                    My.Resources.Document_Viewer_String47, MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                            End If
                        Catch ex As Exception


                            MessageBox.Show(My.Resources.Document_Viewer_String131, _
                                My.Resources.Document_Viewer_String42, MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)

                        End Try

                    End If

                    Me.Cursor = Cursors.Default
                Else
                    Me.ShowStatus(My.Resources.Document_Viewer_String40)
                    MessageBox.Show(My.Resources.Document_Viewer_String41, _
                       My.Resources.Document_Viewer_String42, MessageBoxButtons.OK, _
                       MessageBoxIcon.Information)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Created once and reused by SetDocSig, so repeated refreshes replace the sign button's
        ''' tooltip instead of stacking new ToolTip objects.
        ''' </summary>
        Private m_SigToolTip As ToolTip

        ''' <summary>
        ''' Rebuilds the signature list and sets picSign up for either signing or unsigning. With
        ''' ClearOnly it only empties the list and resets the button's enabled state.
        ''' </summary>
        Private Sub SetDocSig(Optional ByVal ClearOnly As Boolean = False)

            Me.lvSig.Clear()
            ' The sign button starts enabled only for groups with DocSign, on documents that are
            ' not fully locked or read-only. The loop below may disable it again.
            Me.picSign.Enabled = m_AppliedGroup.DocSign AndAlso Not IsDocumentFullyLockedOrReadOnly()

            If ClearOnly = True Then Exit Sub

            ' An unfiled document (DocumentID 0) gets an empty list with no columns.
            If m_Document Is Nothing OrElse m_Document.DocumentID = 0 Then Exit Sub

            Me.LogPoint_Int("SetDocSigs - Start")

            Me.ShowStatus(My.Resources.Document_Viewer_String49)

            ' ListView.Clear above removed the columns as well as the items, so the columns are
            ' re-added on every fill.
            lvSig.Columns.Clear()

            lvSig.Columns.Add(My.Resources.Document_Viewer_String50, 75, HorizontalAlignment.Left)
            lvSig.Columns.Add(My.Resources.Document_Viewer_String51, 150, HorizontalAlignment.Left)
            lvSig.Columns.Add(My.Resources.Document_Viewer_String52, 150, HorizontalAlignment.Left)

            If m_Document Is Nothing Then
                Me.LogPoint_Int("SetDocSigs - No Doc")
            Else

                ' Only active signatures of the JalneVan type are loaded and shown.
                Me.m_Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                ' The filter is set before Fill, so the collection reloads with only active
                ' signatures of this type. The signature count the save handlers check reflects
                ' this filter.
                Me.m_Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                Me.m_Document.DocumentSigs.Fill()


                ' The default state is sign: sign image, sign tooltip and no Tag. The loop
                ' switches to unsign when it finds a matching signature.
                Me.picSign.Image = Me.picSignImage.Image

                If m_SigToolTip Is Nothing Then m_SigToolTip = New ToolTip()
                Dim ToolTip1 As ToolTip = m_SigToolTip

                ToolTip1.RemoveAll()
                ToolTip1.SetToolTip(Me.picSign, "   Sign Document  ")

                Me.picSign.Tag = Nothing

                For Each Sig As DocumentSig In Me.m_Document.DocumentSigs

                    Dim aListItem As New ListViewItem(CStr(Sig.ID))
                    aListItem.SubItems.Add(Sig.UserName)
                    aListItem.SubItems.Add(CStr(Sig.SignDate))
                    aListItem.Tag = Sig

                    lvSig.Items.Add(aListItem)

                    ' A signature by the logged-in user, or any signature when the user is an
                    ' admin, turns the button into unsign for that signature. With several
                    ' matches, the last one in the collection sets the Tag. Any other user's
                    ' signature disables the button.
                    If Sig.UserID = Me.m_FBBusiness.LoggedInUser.UserID Or Me.m_FBBusiness.LoggedInUser.Admin Then 'allow unsigning own sigs
                        Me.picSign.Tag = Sig
                        Me.picSign.Image = Me.picUnsignImage.Image

                        ToolTip1.RemoveAll()
                        ToolTip1.SetToolTip(Me.picSign, "Unsign Document")
                    Else
                        Me.picSign.Enabled = False 'don't allow sig if already signed by someone else
                    End If

                Next

                Me.LogPoint_Int("SetDocSigs - End")

            End If

        End Sub

        Private Sub btnPanelSig_Click(sender As Object, e As System.EventArgs) Handles btnPanelSig.Click

            Me.ShowPanels()

        End Sub

        ''' <summary>
        ''' Signs or unsigns depending on picSign.Tag, which SetDocSig set. No DocumentSig in the
        ''' Tag means sign; otherwise that signature is removed. Both paths end by rebuilding the
        ''' list.
        ''' </summary>
        Private Sub picSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSign.Click

            Dim args As FBEventArgs.LockingRightArgs = LockEventRaiser(m_Document)

            If args.Cancel Then
                If TypeOf args.Tag Is String Then MessageBox.Show(CStr(args.Tag), My.Resources.Document_Viewer_Locked, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If Me.picSign.Tag Is Nothing OrElse Not TypeOf picSign.Tag Is DocumentSig Then

                'this is a sig

                'unless this doc was cached by a document template, don't allow it to be signed.
                If Me.m_Document.ID = 0 Then
                    ' Documents with ID 0 cannot be signed. Master sheets get a different message
                    ' from other unfiled documents.
                    If Me.m_Document.IsMasterSheet Then
                        MessageBox.Show(My.Resources.Document_Viewer_String120, My.Resources.Document_Viewer_String120, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show(My.Resources.Document_Viewer_String122, My.Resources.Document_Viewer_String120, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Exit Sub 'don't let unfiled document be signed.
                End If

                Dim sigBitmap As Bitmap = Nothing
                Dim cancel As Boolean = False

                Try
                    ' Host code may supply a signature bitmap or cancel through the ByRef
                    ' arguments. Exceptions from handlers are ignored, and the flow goes on with
                    ' whatever values were set.
                    RaiseEvent FB_DocumentSignature(Me.m_Document, sigBitmap, cancel)
                Catch ex As Exception
                End Try

                If cancel Then Exit Sub

                Try

                    ' A bitmap from a handler replaces the password prompt. Without one,
                    ' CheckPassword must succeed, or nothing is signed.
                    If Not sigBitmap Is Nothing OrElse Me.CheckPassword() Then

                        Dim sig As New DocumentSig

                        sig.UserID = Me.m_FBBusiness.LoggedInUser.UserID

                        If Not sigBitmap Is Nothing Then
                            ' The signature records whether it came from a pad image or from a
                            ' password confirmation.
                            sig.SigPad = FBEnumerations.DocumentSigPad.SigPad
                            sig.SetBITMAP(sigBitmap)
                        Else
                            sig.SigPad = FBEnumerations.DocumentSigPad.NoSigPad
                        End If

                        sig.Status = FBEnumerations.DocumentSigStatus.Active
                        sig.SignDate = Now
                        ' The signature joins the in-memory collection before Save. After a failed
                        ' save, SetDocSig's refill at the end reloads the collection from storage.
                        Me.m_Document.DocumentSigs.Add(sig)

                        Try

                            ' A zero or negative result from Save is treated as failure.
                            If sig.Save() <= 0 Then
                                MessageBox.Show(My.Resources.Document_Viewer_String53, My.Resources.Document_Viewer_String54, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                        Catch ex As Exception

                            MessageBox.Show(ex.Message, _
                                "Document Signature", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Try

                    Else
                        Exit Sub
                    End If


                Catch ex As Exception

                    MessageBox.Show(ex.Message, _
                        "Document Signature", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try
            Else

                'this is a unsign

                If Not m_Project.AllowUnsign Then
                    ' Unsigning is refused when the project does not allow it, before any password
                    ' prompt.
                    MessageBox.Show(My.Resources.Document_Viewer_String55, My.Resources.Document_Viewer_String54, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                Try

                    ' Unsigning always requires the password, even for admins. A failed delete
                    ' shows a message, and the list is still refreshed.
                    If Me.CheckPassword Then


                        Dim sig As DocumentSig = CType(Me.picSign.Tag, DocumentSig)

                        Try
                            sig.Delete()

                        Catch ex As Exception


                            MessageBox.Show(My.Resources.Document_Viewer_String56, My.Resources.Document_Viewer_String54, MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End Try

                    Else
                        Exit Sub
                    End If

                Catch ex As Exception

                End Try

            End If


            ' Reached on every path that does not exit early, so the list and the button reflect
            ' the stored signatures.
            Me.SetDocSig()

        End Sub


        ''' <summary>
        ''' Rebuilds the revision list: the current document comes first, then its stored revisions,
        ''' newest first. The revision panel and button are hidden when revisions are disabled, when
        ''' the document is a master sheet, or when none exist.
        ''' </summary>
        Private Sub SetDocRevs(Optional ByVal ClearOnly As Boolean = False)

            Me.lvRev.Clear()

            If ClearOnly = True Then Exit Sub

            If Me.m_Document Is Nothing Then Exit Sub

            If m_Project.EnableRevisions = True AndAlso Not Me.m_Document.IsMasterSheet Then
                Me.ShowStatus(My.Resources.Document_Viewer_String57)

                lvRev.Columns.Clear()

                lvRev.Columns.Add(My.Resources.Document_Viewer_String65, 75, HorizontalAlignment.Left)
                lvRev.Columns.Add(My.Resources.Document_Viewer_String58, 150, HorizontalAlignment.Left)
                lvRev.Columns.Add(My.Resources.Document_Viewer_String59, 100, HorizontalAlignment.Left)
                lvRev.Columns.Add(My.Resources.Document_Viewer_String60, 100, HorizontalAlignment.Left)

                ' The columns are already in place when this exits for an unfiled document.
                If m_Document Is Nothing OrElse m_Document.DocumentID = 0 Then Exit Sub

                ' Finds the business object from the file viewer or, failing that, from the
                ' document's parent chain. Without one, the list keeps only its columns.
                If m_FBBusiness Is Nothing Then m_FBBusiness = m_FileViewer.FBBusiness

                If m_FBBusiness Is Nothing Then m_FBBusiness = CType(FBFunctions.FindParent(m_Document, FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)

                If m_FBBusiness Is Nothing Then Exit Sub

                Dim Revs As New DocumentCollection
                ' Revisions are documents whose DocumentRevID points to this document and whose
                ' status is Revision.
                Revs.Filter.DocumentRevID = m_Document.DocumentID
                Revs.Filter.Status = FBEnumerations.DocumentStatus.Revision

                Me.m_FBBusiness.GetCollection(Revs)

                ' Row 0 is always the current version. lvRev_MouseUp relies on this and offers the
                ' revision menu only for rows with an index above 0.
                Dim CurListItem As New ListViewItem(m_Document.ID.ToString())
                CurListItem.SubItems.Add(My.Resources.Document_Viewer_String61)
                CurListItem.SubItems.Add(m_Document.UserNameFiled)
                CurListItem.SubItems.Add(m_Document.Description)
                CurListItem.Tag = m_Document
                lvRev.Items.Add(CurListItem)

                If Revs.Count > 0 Then
                    Revs.Sort("DocumentID desc")
                    Dim i As Integer = 0

                    For Each Rev As Document In Revs
                        i += 1
                        ' A NumRevisions of -1 means unlimited. Example: NumRevisions 3 with 5
                        ' revisions lists the 3 highest DocumentIDs after the current row.
                        If ((Me.m_Project.NumRevisions <> -1) AndAlso (i > Me.m_Project.NumRevisions)) Then Exit For

                        Dim aListItem As New ListViewItem(CStr(Rev.ID))
                        aListItem.SubItems.Add(CStr(Rev.DateFiled))
                        aListItem.SubItems.Add(Rev.UserNameFiled)
                        aListItem.SubItems.Add(Rev.Description)
                        aListItem.Tag = Rev
                        lvRev.Items.Add(aListItem)
                    Next

                    ' With revisions present, visibility follows m_ShowRevisions. The empty case
                    ' also unchecks the button and re-lays out, so no empty panel remains.
                    btnPanelRev.Visible = m_ShowRevisions
                    splitPanelRev.Visible = m_ShowRevisions
                Else
                    Me.btnPanelRev.Visible = False
                    Me.btnPanelRev.Checked = False
                    Me.splitPanelRev.Visible = False
                    Me.ShowPanels()
                End If
            Else
                Me.btnPanelRev.Visible = False
                Me.btnPanelRev.Checked = False
                Me.splitPanelRev.Visible = False
                Me.ShowPanels()
            End If

        End Sub

        ''' <summary>
        ''' Selecting a row switches the viewer to that version. m_Document and m_DocumentID are
        ''' replaced and the view reloads; toolbars and menus refresh only when ShowData succeeds,
        ''' and errors are ignored.
        ''' </summary>
        Private Sub lvRev_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvRev.ItemSelectionChanged

            If e.IsSelected Then
                Try
                    Me.m_Document = CType(e.Item.Tag, Document)

                    If Me.m_CurrentDocView IsNot Nothing Then
                        Me.m_CurrentDocView.Document = Me.m_Document

                        If Me.m_Document IsNot Nothing Then
                            Me.m_DocumentID = Me.m_Document.DocumentID

                            If Me.m_CurrentDocView.ShowData() Then
                                SetToolbarDisplay()
                                SetMenus()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End Sub

        Private Sub lvRev_MouseUp(sender As Object, e As MouseEventArgs) Handles lvRev.MouseUp

            ' The context menu needs a right click, interactive revisions enabled in the project,
            ' DocEdit rights, and a selected row other than the current-version row at index 0.
            If e.Button = MouseButtons.Right Then
                If Me.m_Project IsNot Nothing AndAlso m_Project.EnableInteractiveRevisions AndAlso Me.m_AppliedGroup.DocEdit Then
                    If Me.lvRev.SelectedItems.Count > 0 AndAlso Me.lvRev.SelectedItems(0).Index > 0 Then
                        mnuRev.Show(Me.lvRev.PointToScreen(e.Location))
                    End If
                End If
            End If
        End Sub

        Private Sub lvRev_Resize(sender As Object, e As System.EventArgs) Handles lvRev.Resize

            Try

            Catch ex As Exception
            End Try

        End Sub

        Private Sub btnPanelRev_Click(sender As Object, e As System.EventArgs) Handles btnPanelRev.Click
            Me.ShowPanels()
        End Sub


#End Region

    End Class

End Namespace

#End Region
