' Fills the document information list and the full-text box for the current document, and lists
' its relations. It passes events from the embedded document views on as this viewer's own events,
' and switches between one view and a horizontal or vertical split of two views. The shared state
' is m_Document together with the current and inactive view and the current zoom panel and track
' bar. SwitchViewerFocus and SplitScreenSingle set all of these together, then refresh the toolbar
' and the document info. The split methods load the current document into the second view before
' showing its panel.
Imports JalneVan.Core.Extensions
Imports JalneVan.Core.Models
Imports JalneVan.Interfaces
Imports JalneVan.Interfaces.Business
Imports JalneVan.Interfaces.Controls
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Viewers.Common
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization

Namespace Viewers
    Partial Public Class DocumentViewer
        Inherits BaseViewer
        Implements iDocumentViewer, iViewerEvents

#Region " Member Variables "

        ''' <summary>
        ''' Raised by Event_DocumentClosing, which passes on the document that an embedded view
        ''' reports as closing.
        ''' </summary>
        Public Event FB_DocumentClosing As iDocumentViewer.FB_DocView_DocumentClosingEventHandler Implements iDocumentViewer.FB_DocView_DocumentClosing

#End Region

#Region " Properties "

#End Region

#Region " Public Functions "
        ''' <summary>
        ''' Rebuilds the two-column info list, label and value, from m_Document. With ClearOnly the
        ''' list is emptied and the full-text box is blanked and made read-only, but no columns are
        ''' added. Rows are collected in a Hashtable keyed by label text, so a repeated label keeps
        ''' only the last value assigned.
        ''' </summary>
        Private Sub SetDocInfo(Optional ClearOnly As Boolean = False)
            lvInfo.Clear()
            rtfFullText.ReadOnly = True
            rtfFullText.Text = String.Empty
            If ClearOnly Then Exit Sub
            lvInfo.Columns.Clear()
            lvInfo.Columns.Add(My.Resources.Document_Viewer_String63, 100, HorizontalAlignment.Left)
            lvInfo.Columns.Add(My.Resources.Document_Viewer_String64, 100, HorizontalAlignment.Left)
            Dim li As ListViewItem
            ' A missing document or one with ID 0 leaves just the empty column headers.
            If m_Document Is Nothing OrElse m_Document.DocumentID = 0 Then Exit Sub


            Dim val As New Hashtable
            val.Item(My.Resources.Document_Viewer_String65) = m_Document.DocumentID.ToString
            val.Item(My.Resources.Document_Viewer_String66) = FBFunctions.GetContentType(m_Document.Extension) & " (*." & m_Document.Extension.ToLower & ")"
            val.Item(My.Resources.Document_Viewer_String67) = m_Document.DocumentSize.ToString
            val.Item(My.Resources.Document_Viewer_String68) = m_Document.Archive

            ' FindSystemTimeZoneById throws when ServerTimeZoneID is not a known zone, and nothing
            ' here catches that. Any exception goes back to the caller before a row is shown.
            Dim tzi As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(ServerTimeZoneID)
            ' A date whose day is 1990/01/01 gets no row. Other dates are converted into the
            ' server time zone; a DateTime of unspecified kind is treated as local time by
            ' ConvertTime.
            If m_Document.DocumentDate.Date <> CDate("1990/01/01") Then
                val.Item(My.Resources.OriginalDate) = TimeZoneInfo.ConvertTime(m_Document.DocumentDate, tzi).ToString
            End If

            If m_Document.DateFiled.Date <> CDate("1990/01/01") Then
                val.Item(My.Resources.DateChanged) = TimeZoneInfo.ConvertTime(m_Document.DateFiled, tzi).ToString
            End If

            If m_Document.DateCreated.Date <> CDate("1990/01/01") Then
                val.Item(My.Resources.UploadDate) = TimeZoneInfo.ConvertTime(m_Document.DateCreated, tzi).ToString
            End If

            val.Item(My.Resources.Document_Viewer_String117) = m_Document.UserNameFiled
            ' The batch date is stored as a date value, not converted or formatted like the three
            ' dates above.
            If m_Document.BatchDate.Date <> CDate("1990/01/01") Then
                val.Item(My.Resources.Document_Viewer_String71) = m_Document.BatchDate
            End If

            val.Item(My.Resources.Document_Viewer_String72) = m_Document.Separator
            val.Item(My.Resources.Document_Viewer_String73) = m_Document.Divider
            val.Item(My.Resources.Document_Viewer_String74) = m_Document.SortOrder

            ' The form is looked up only if a filtered collection finds it. When nothing matches,
            ' the row is added with an empty value. A failure shows the raw form ID instead.
            If m_Document.EformID <> 0 Then
                Dim sform As String = String.Empty
                Try
                    Dim ec As New EformCollection
                    ec.Filter.EformID = m_Document.EformID
                    FBBusiness.GetCollection(ec)
                    If ec.Count > 0 Then
                        Dim ef As Eform = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Eform, m_Document.EformID)
                        sform = ef.Name
                    End If
                Catch ex As Exception
                    sform = "Form ID: " & m_Document.EformID
                End Try
                val.Item(My.Resources.Document_Viewer_String75) = sform
            End If

            ' A non-zero LockedBy is shown as the user's display name, or as the raw user ID if
            ' the lookup throws.
            If m_Document.LockedBy <> 0 Then
                Dim sLockedBy As String = String.Empty
                Try
                    Dim u As User = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.User, m_Document.LockedBy)
                    sLockedBy = u.GetDisplayName
                Catch ex As Exception
                    sLockedBy = "User ID: " & m_Document.LockedBy.ToString
                End Try
                val.Item(My.Resources.Document_Viewer_String118) = sLockedBy
            End If

            ' Full text is fetched only while the info panel button is checked, and GetFullText
            ' adds its own check on the selected tab.
            If btnPanelInfo.Checked Then
                GetFullText()
            End If

            ' Handlers receive the same Hashtable instance, so entries they add, change or remove
            ' are what the list shows next.
            RaiseEvent FB_DocView_ShowInfo(val)

            ' Labels are sorted with Array.Sort and shown in that order, not the order they were
            ' added. For example, "Archive" lands before "Document ID" whatever order the code set
            ' them in.
            Dim ky As ICollection = val.Keys
            Dim s(val.Count - 1) As String
            ky.CopyTo(s, 0)
            Array.Sort(s)
            For Each ss In s
                li = New ListViewItem(ss)
                li.SubItems.Add(val.Item(ss))
                lvInfo.Items.Add(li)
            Next
        End Sub

        ''' <summary>
        ''' Matches the shape of a remote certificate validation callback. It accepts a server
        ''' certificate only when SslPolicyErrors is None, so a name mismatch, an unavailable
        ''' certificate or a chain error refuses the connection.
        ''' </summary>
        Friend Shared Function RemoteCertificateValidate(sender As Object, cert As X509Certificate, chain As X509Chain,
                             [error] As System.Net.Security.SslPolicyErrors) As Boolean
            Return [error] = System.Net.Security.SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Loads the document's full text from the business layer with caching off and full-text
        ''' prefetch on, and takes the first match. It puts the text in the box, marks the search
        ''' terms, and lets the user edit only with both DocEdit and DocEditOCR rights. Errors are
        ''' reported through HandleError, not thrown.
        ''' </summary>
        Private Sub GetFullText()
            Try
                'Code Inspections - May not need this anymore
                If TabControl1.SelectedTab.Name.ToUpper.Equals("TABPAGE2") Then
                    Dim dc As New DocumentCollection
                    FBBusiness.WireCollection(dc)
                    dc.Filter.Cache = False
                    dc.Filter.DocumentID = m_Document.DocumentID
                    dc.Filter.PrefetchFullText = True
                    FBBusiness.GetCollection(dc)
                    If dc IsNot Nothing AndAlso dc.Count > 0 Then
                        m_Document.FullText = dc(0).FullText
                        rtfFullText.Text = m_Document.FullText
                        HighlightTerms(m_FullTextTerms)

                        If m_AppliedGroup.DocEdit AndAlso m_AppliedGroup.DocEditOCR Then rtfFullText.ReadOnly = False
                    End If
                End If

            Catch ex As Exception
                FBFunctions.HandleError("Full Text Error", ex)
            End Try
        End Sub
        ''' <summary>
        ''' Original method for locating search terms in text.
        ''' </summary>
        Private Sub HighlightTerms(InText As String)
            Try

                ' Quotes, asterisks, percent and ampersand signs, and the resource word padded by
                ' spaces are each turned into spaces. The result is split into terms.
                If InText = String.Empty Then Exit Sub

                InText = InText.Replace("'", " ")
                InText = InText.Replace("""", " ")
                InText = InText.Replace("*", " ")
                InText = InText.Replace("%", " ")
                InText = InText.Replace("&", " ")
                InText = InText.Replace(" " & My.Resources.Document_Viewer_String116 & " ", " ")

                Dim s() As String

                ' Text starting with "~" is treated as one phrase once "AND " is removed: "~AND
                ' invoice total" becomes the single term "invoice total". The phrase is split into
                ' words only when it contains character 172 followed by a space. Plain text like
                ' "invoice total" gives the terms "invoice" and "total".
                If InText.StartsWith("~") Then
                    InText = InText.Replace("AND ", "")
                    s = New String() {InText.TrimStart("~"c).Trim()}
                    If InText.Contains(Chr(172) & " ") Then
                        s = s.FirstOrDefault.ToString.Split(" ")
                    End If

                Else
                    s = InText.Split(" ")
                End If

                ' One bold font for all hits, not disposed: the box keeps drawing with it.
                Dim font1 As New Drawing.Font(rtfFullText.Font, FontStyle.Bold)
                For Each si In s
                    ' The first plain search only checks that the term appears at all. Each
                    ' whole-word Find then selects a match, which is coloured red and set in bold.
                    ' The next search starts one character past the previous position, so the loop
                    ' moves forward until no whole-word match is left.
                    Dim iPos As Integer = rtfFullText.Find(si, 0, RichTextBoxFinds.NoHighlight)
                    While iPos <> -1
                        Dim iWord As Integer = rtfFullText.Find(si, iPos, RichTextBoxFinds.WholeWord)
                        If iWord = -1 Then Exit While
                        rtfFullText.SelectionStart = iWord
                        rtfFullText.SelectionColor = Color.Red
                        rtfFullText.SelectionFont = font1
                        iPos = rtfFullText.Find(si, iPos + 1, RichTextBoxFinds.WholeWord)
                    End While
                Next

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Widens the second column to the list width minus the fixed 100 of the first. After a
        ''' Clear with ClearOnly there is no second column, and the exception from Columns(1) is
        ''' ignored.
        ''' </summary>
        Private Sub lvInfo_Resize(sender As Object, e As System.EventArgs) Handles lvInfo.Resize
            Try
                lvInfo.Columns(1).Width = lvInfo.Width - 100
            Catch ex As Exception

            End Try
        End Sub

        Private Sub btnPanelInfo_Click(sender As Object, e As System.EventArgs) Handles btnPanelInfo.Click
            ShowPanels()
        End Sub

        ''' <summary>
        ''' Lists the document's relations in three columns. Each row's Tag holds its DocumentRel so
        ''' later handlers can get the relation back.
        ''' </summary>
        Private Sub SetDocRel(Optional ClearOnly As Boolean = False)
            lvRel.Clear()
            If ClearOnly Then Exit Sub
            If m_Document Is Nothing OrElse m_Document.DocumentID = 0 Then Exit Sub
            LogPoint_Int("SetDocRels - Start")
            ShowStatus(My.Resources.Document_Viewer_String77)
            lvRel.Columns.Clear()
            lvRel.Columns.Add(My.Resources.Document_Viewer_String50, 75, HorizontalAlignment.Left)
            lvRel.Columns.Add(My.Resources.Document_Viewer_String60, 150, HorizontalAlignment.Left)
            lvRel.Columns.Add(My.Resources.Document_Viewer_String78, 150, HorizontalAlignment.Left)
            If m_Document Is Nothing Then
                LogPoint_Int("SetDocRels - No Doc")
                Exit Sub
            End If

            m_Document.DocumentRels.Fill()
            If m_Document.DocumentRels.Count > 0 Then
                Dim li As ListViewItem
                For Each dr As DocumentRel In m_Document.DocumentRels
                    li = New ListViewItem(dr.ID)
                    li.SubItems.Add(dr.Description)
                    ' The third column names the other side of the relation. When this document is
                    ' the parent it shows the child's DocumentID, otherwise the parent's ID, each
                    ' through its own format string.
                    If dr.ParentDocumentID = m_Document.ID Then
                        li.SubItems.Add(String.Format(My.Resources.Document_Viewer_String79, dr.DocumentID.ToString))
                    Else
                        li.SubItems.Add(String.Format(My.Resources.Document_Viewer_String80, dr.ParentDocumentID.ToString))
                    End If
                    li.Tag = dr
                    lvRel.Items.Add(li)
                Next
                ' The revisions button and panel are shown or hidden by m_ShowRevisions only when
                ' there is at least one relation; otherwise they keep their previous state.
                btnPanelRev.Visible = m_ShowRevisions
                splitPanelRev.Visible = m_ShowRevisions
            End If
            LogPoint_Int("SetDocRels - End")
        End Sub
        Private Sub btnPanelRel_Click(sender As Object, e As System.EventArgs) Handles btnPanelRel.Click
            ShowPanels()
        End Sub

        Private Sub btnPanelRelFiles_Click(sender As Object, e As System.EventArgs) Handles btnPanelRelFiles.Click
            ShowPanels()
        End Sub

        ''' <summary>
        ''' Ends a show cycle started by Event_DocumentShowStart. It clears the wait cursor, raises
        ''' the viewer's event, lets the file viewer react to the shown document and turns the
        ''' toolbar back on.
        ''' </summary>
        Private Sub Event_DocumentShowComplete()
            Me.UseWaitCursor = False
            RaiseEvent FB_ShowDocumentComplete()
            If m_FileViewer IsNot Nothing Then m_FileViewer.DocShowComplete(m_Document)
            ToolStrip1.Enabled = True
        End Sub

        ''' <summary>
        ''' Clears the wait cursor and puts the error message after the fixed status text before
        ''' passing the exception on.
        ''' </summary>
        Private Sub Event_DocumentShowError(Ex As Exception)
            Me.UseWaitCursor = False

            ShowStatus(My.Resources.Document_Viewer_String81 & " - " & Ex.Message, True)
            RaiseEvent FB_ShowDocumentError(Ex)
        End Sub

        Private Sub Event_DocumentShowStart()
            Me.UseWaitCursor = True
            RaiseEvent FB_ShowDocumentStart()
        End Sub

        Private Sub Event_StatusChanged(StatusText As String)
            ShowStatus(StatusText)
            RaiseEvent FB_StatusChanged(StatusText)
        End Sub

        ''' <summary>
        ''' The annotation itself is not used; the annotation buttons are refreshed from the
        ''' viewer's current state.
        ''' </summary>
        Private Sub Event_AnnotationSelected(Anno As Annotation)
            SetAnnoButtons()
        End Sub

        ''' <summary>
        ''' Gives focus to the view that reports getting it.
        ''' </summary>
        Private Sub Event_GotFocus(ByRef Sender As iDocView)
            SwitchViewerFocus(Sender)
        End Sub

        Private Sub Event_EformDetailClick(ByRef Sender As iDocView)

        End Sub

        Private Sub Event_ZoomWheel(sender As Object, e As MouseEventArgs) Handles ToolStrip1.MouseWheel, AnnotationToolStrip.MouseWheel, Me.MouseWheel
        End Sub

        Private Sub Event_DocumentClosing(Document As Document)
            RaiseEvent FB_DocumentClosing(Document)
        End Sub

        ''' <summary>
        ''' Public entry point that saves the viewer's settings.
        ''' </summary>
        Public Sub SaveDocViewerSetting()
            SaveSettings()
        End Sub
#Region " New Events Workspaces "
        ''' <summary>
        ''' The handlers below pass each document view event on as the viewer's event of the same
        ''' meaning. A ByRef Handled or TempFolder set by a handler goes back to the view that
        ''' raised it, so outside code can take over the step or change the folder.
        ''' </summary>
        Private Sub Event_DocumentClosing2(DocView As DocView, Document As Document, e As FBEventArgs.DocumentClosingEventArgs)
            RaiseEvent FB_DocumentClosing2(DocView, Document, e)
        End Sub
        Private Sub Event_DocView_FillDividers_Before(Project As Project, ByRef Handled As Boolean)
            RaiseEvent FB_DocView_FillDividers_Before(Project, Handled)
        End Sub
        Private Sub Event_DocView_FillDividers_After(Project As Project)
            RaiseEvent FB_DocView_FillDividers_After(Project)
        End Sub
        Private Sub Event_DocView_PopulateDocument_Before(Document As Document)
            RaiseEvent FB_DocView_PopulateDocument_Before(Document)
        End Sub
        Private Sub Event_DocView_PopulateDocument_After(Document As Document)
            RaiseEvent FB_DocView_PopulateDocument_After(Document)
        End Sub
        Private Sub Event_DocView_FillAnnotations_Before(Document As Document, ByRef Handled As Boolean)
            RaiseEvent FB_DocView_FillAnnotations_Before(Document, Handled)
        End Sub
        Private Sub Event_DocView_FillAnnotations_After(Document As Document)
            RaiseEvent FB_DocView_FillAnnotations_After(Document)
        End Sub
        Private Sub Event_DocView_SaveDocToTempFolder_Before(Document As Document, FilePath As String, ByRef Handled As Boolean)
            RaiseEvent FB_DocView_SaveDocToTempFolder_Before(Document, FilePath, Handled)
        End Sub
        Private Sub Event_DocView_SaveDocToTempFolder_After(Document As Document, FilePath As String)
            RaiseEvent FB_DocView_SaveDocToTempFolder_After(Document, FilePath)
        End Sub
        Private Sub Event_DocView_AnnotationBurnIn_Before(Document As Document, ByRef Handled As Boolean)
            RaiseEvent FB_DocView_AnnotationBurnIn_Before(Document, Handled)
        End Sub
        Private Sub Event_DocView_AnnotationBurnIn_After(Document As Document)
            RaiseEvent FB_DocView_AnnotationBurnIn_After(Document)
        End Sub
        Private Sub Event_DocView_GetBitMap_Before(Document As Document, WithAnnotations As Boolean)
            RaiseEvent FB_DocView_GetBitMap_Before(Document, WithAnnotations)
        End Sub
        Private Sub Event_DocView_GetBitMap_After(Document As Document, bmp As Bitmap)
            RaiseEvent FB_DocView_GetBitMap_After(Document, bmp)
        End Sub
        Private Sub Event_DocView_SetTempFolder_Before(ByRef TempFolder As String)
            RaiseEvent FB_DocView_SetTempFolder_Before(TempFolder)
        End Sub
        ''' <summary>
        ''' The selected text is stored in the menu's Tag so its item handlers can read it after the
        ''' menu opens at the click point.
        ''' </summary>
        Private Sub Event_DocView_RightClick(ClickPoint As Point, SelectedText As String)
            mnuSelectedInfo.Tag = SelectedText
            mnuSelectedInfo.Show(ClickPoint)
        End Sub
        ''' <summary>
        ''' The plugin is reset to Nothing first, so the view gets Nothing unless a handler supplies
        ''' a plugin for the document's extension.
        ''' </summary>
        Private Sub Event_DocViewPluginQuery(Document As Document, ByRef DocViewPlugin As iDocViewPlugin)
            DocViewPlugin = Nothing
            RaiseEvent FB_LoadCustomAssembly(Document.Extension, DocViewPlugin)
        End Sub
        Private Sub Event_DocView_ImagePaint(sender As Object, pe As PaintEventArgs)
            RaiseEvent FB_ImagePaint(sender, pe)
        End Sub
#End Region
        ''' <summary>
        ''' Does nothing in single view, or when the given view already has focus; this includes
        ''' both being Nothing. Nothing as the argument toggles between the two views. If view 1 has
        ''' focus, view 2 becomes current, view 1 inactive, and pnlZoomBar2 and TrackBar2 become the
        ''' zoom controls. The focused view's document then becomes m_Document, and the toolbar and
        ''' info are refreshed.
        ''' </summary>
        Private Sub SwitchViewerFocus(Optional CurrentViewer As iDocView = Nothing)
            If Me.SplitView.Panel2Collapsed Then Exit Sub
            If m_CurrentDocView Is CurrentViewer Then Exit Sub
            If CurrentViewer IsNot Nothing Then
                m_CurrentDocView = CurrentViewer
            Else
                If m_CurrentDocView Is m_DocView1 Then
                    m_CurrentDocView = m_DocView2
                Else
                    m_CurrentDocView = m_DocView1
                End If
            End If
            If m_CurrentDocView Is m_DocView1 Then
                m_InactiveDocView = m_DocView2
                m_CurrentDocPanel = pnlZoomBar1
                m_CurrentDocTrackBar = TrackBar1
            Else
                m_InactiveDocView = m_DocView1
                m_CurrentDocPanel = pnlZoomBar2
                m_CurrentDocTrackBar = TrackBar2
            End If
            m_CurrentDocView.ShowFocus(True)
            m_Document = m_CurrentDocView.Document


            SetToolbarDisplay()

            RefreshDocumentInfo()
        End Sub

        ''' <summary>
        ''' The button's Checked state decides: checked splits the screen, unchecked goes back to
        ''' single view. The horizontal button works the same way.
        ''' </summary>
        Private Sub btnSplitVertical_Click(sender As Object, e As System.EventArgs) Handles btnSplitVertical.Click
            If btnSplitVertical.Checked Then SplitScreenVertical() Else SplitScreenSingle()
        End Sub

        Private Sub btnSplitHorizontal_Click(sender As Object, e As System.EventArgs) Handles btnSplitHorizontal.Click
            If btnSplitHorizontal.Checked Then SplitScreenHorizontal() Else SplitScreenSingle()
        End Sub

        ''' <summary>
        ''' Always makes view 1 current, whichever view had focus, and collapses the second panel.
        ''' It then unchecks both split buttons.
        ''' </summary>
        Sub SplitScreenSingle() Implements Interfaces.Viewers.iDocumentViewer.SplitScreenSingle
            m_CurrentDocView = m_DocView1
            m_InactiveDocView = m_DocView2
            m_CurrentDocPanel = pnlZoomBar1
            m_CurrentDocTrackBar = TrackBar1
            Me.SplitView.Panel2Collapsed = True
            m_Document = m_CurrentDocView.Document
            SetToolbarDisplay()
            RefreshDocumentInfo()
            btnSplitVertical.Checked = False
            btnSplitHorizontal.Checked = False
        End Sub

        Sub SplitScreenHorizontal() Implements Interfaces.Viewers.iDocumentViewer.SplitScreenHorizontal
            ' Loads the current document into view 2 before showing the panel. CInt rounds half to
            ' even, so a height of 601 puts the splitter at 300.
            m_DocView2.Document = m_CurrentDocView.Document
            m_DocView2.ShowData()
            Me.SplitView.Orientation = Orientation.Horizontal
            Me.SplitView.Panel2Collapsed = False
            Me.SplitView.SplitterDistance = CInt(Me.SplitView.Height / 2)
            btnSplitVertical.Checked = False
            btnSplitHorizontal.Checked = True
        End Sub

        Sub SplitScreenVertical() Implements Interfaces.Viewers.iDocumentViewer.SplitScreenVertical
            ' Same steps as the horizontal split, but splits on width: a width of 800 puts the
            ' splitter at 400.
            m_DocView2.Document = m_CurrentDocView.Document
            m_DocView2.ShowData()
            Me.SplitView.Orientation = Orientation.Vertical
            Me.SplitView.Panel2Collapsed = False
            Me.SplitView.SplitterDistance = CInt(Me.SplitView.Width / 2)
            btnSplitVertical.Checked = True
            btnSplitHorizontal.Checked = False
        End Sub

#End Region

    End Class
End Namespace
