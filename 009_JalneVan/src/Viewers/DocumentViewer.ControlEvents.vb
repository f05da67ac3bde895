' Handles the document viewer's control events. It emails a document or a link to it, and zooms
' either document view from its slider. It prints the notes and sends selected text to the
' clipboard or to a browser search. It also shows side panels, finishes a delayed document
' display, edits revision descriptions, and opens the workflow dialog after checking a registry
' value. When the file viewer reports menus or a file change, it builds the line item panel.
' CheckLineItemProject must run before that panel is used, because it sets m_FileRelation and
' m_LineLevelCalculation, which the rest of the line item code reads.
Imports JalneVan.Viewers.Forms
Imports System.Web.HttpUtility
Imports System.Web
Imports System.Linq
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports JalneVan.UI.Forms
Imports JalneVan.Interfaces
Imports JalneVan.Interfaces.Viewers
Imports JalneVan.Mail
Imports cnt = JalneVan.Viewers.ViewerConstants
Imports flt = JalneVan.Business.FB_Library.Filter
Imports FBMailer = JalneVan.Business.FB_Library.Mail.FBMailer
Imports JalneVan.Core.Models.CustomObject
Namespace Viewers
Partial Public Class DocumentViewer
    Inherits BaseViewer
    Implements iDocumentViewer, iViewerEvents





    ''' <summary>
    ''' Shows a Yes/No frmMessageBox. Remember is passed in as the "don't ask" state and is written
    ''' back from the form after it closes, so the caller learns whether the user ticked it. DontAsk
    ''' is read before Dispose, while the form still exists.
    ''' </summary>
    Private Function FBMessageBox(ByVal Message As String, ByVal Caption As String, ByRef Remember As Boolean) As DialogResult
        Dim t As New frmMessageBox

        t.DisplayStyle = MessageBoxButtons.YesNo
        t.Caption = Caption
        t.Message = Message
        t.DontAsk = Remember

        FBMessageBox = t.ShowDialog
        Remember = t.DontAsk
        t.Dispose()

    End Function

#Region " Email File "

    ''' <summary>
    ''' Both email buttons go through EmailDocument; the flag chooses between sending the file as it
    ''' is and sending it zipped.
    ''' </summary>
    Private Sub btnEmailNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailNormal.Click

        Me.EmailDocument(False)

    End Sub

    Private Sub btnEmailZipped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailZipped.Click

        Me.EmailDocument(True)

    End Sub

    Private Sub btnEmailLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLink.Click

        If m_Document Is Nothing Then
            MessageBox.Show(My.Resources.Document_Viewer_String96, My.Resources.Document_Viewer_String10, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not m_SiteURL.ToUpper.Trim.StartsWith("HTTP") Then
            MessageBox.Show(My.Resources.Document_Viewer_String62, My.Resources.Document_Viewer_String108, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not m_SiteURL.EndsWith("/") Then
            m_SiteURL &= "/"
        End If

        Dim eMailSubject As String
        Dim eMailBody As String
        eMailSubject = String.Empty
        eMailBody = String.Empty

        ' Settings are filled only on first use. A SystemName that is set and differs from
        ' "JalneVan" (trimmed, any case) is formatted into the subject and body. Otherwise the
        ' default texts are used, and every branch appends the same link.
        If Not FBBusiness.Settings.Filled Then FBBusiness.Settings.Fill()
        If Not String.IsNullOrEmpty(FBBusiness.Settings.GetPropertyValue("SystemName")) Then
            If Not FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper = "JalneVan".ToUpper Then
                eMailSubject = String.Format(My.Resources.DocumentViewer_Email_Subject_Link_String, FBBusiness.Settings.GetPropertyValue("SystemName"))
                eMailBody = String.Format(My.Resources.Email_Body_String, FBBusiness.Settings.GetPropertyValue("SystemName")) & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            m_SiteURL & _
                            "Output/Viewer.ashx?ShowFileViewer=1&FileID=" & m_FileID & "&DocumentID=" & m_DocumentID & _
                            System.Environment.NewLine & _
                            " "
            Else
                eMailSubject = My.Resources.Document_Viewer_String109
                eMailBody = My.Resources.Document_Viewer_String110 & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            m_SiteURL & _
                            "Output/Viewer.ashx?ShowFileViewer=1&FileID=" & m_FileID & "&DocumentID=" & m_DocumentID & _
                            System.Environment.NewLine & _
                            " "
            End If
        Else
            eMailSubject = My.Resources.Document_Viewer_String109
            eMailBody = My.Resources.Document_Viewer_String110 & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            System.Environment.NewLine & _
                            m_SiteURL & _
                            "Output/Viewer.ashx?ShowFileViewer=1&FileID=" & m_FileID & "&DocumentID=" & m_DocumentID & _
                            System.Environment.NewLine & _
                            " "
        End If
        ' The mail goes out through MAPI. A failed send is swallowed, so the user sees no error.
        Dim M As New Mail.MAPI
        With M
            .Subject = eMailSubject
            .Body = eMailBody
            Try
                .Send()
            Catch ex As Exception
                'Send failed
            End Try
        End With

    End Sub

#End Region
#Region " LogPoint "

    ''' <summary>
    ''' Prefixes "Doc" and a tab so log lines from this viewer can be told apart.
    ''' </summary>
    Private Sub LogPoint_Int(ByVal Message As String)
        Me.LogPoint("Doc" & vbTab & Message)
    End Sub

#End Region
#Region " TrackBar1 "

    ''' <summary>
    ''' Slider position captured on focus; it seeds the static last value in TrackBar1_Scroll.
    ''' </summary>
    Private m_TrackBar1StartValue As Integer

    ''' <summary>
    ''' Focusing the slider also makes the first document view the active one.
    ''' </summary>
    Private Sub TrackBar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.GotFocus
        m_TrackBar1StartValue = Me.TrackBar1.Value
        SwitchViewerFocus(m_DocView1)
    End Sub

    ''' <summary>
    ''' Guards against re-entry in case zooming raises Scroll again. The static last value is shared
    ''' by all calls and seeded from the slider value recorded when it got focus. A lower value than last time
    ''' zooms in, and any other change zooms out.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Static Running As Boolean = False
        If Running Then Return
        Running = True

        ' The static initializer runs only on the first Scroll, so later GotFocus updates don't
        ' reset it. Example: last 5, slider moves to 4, which zooms in; it then moves to 6, which
        ' zooms out. An equal value also takes the ZoomOut branch.
        Static iLastValue As Integer = m_TrackBar1StartValue
        If iLastValue > Me.TrackBar1.Value Then
            m_DocView1.ZoomIn()
        Else
            m_DocView1.ZoomOut()
        End If

        iLastValue = Me.TrackBar1.Value

        Running = False

    End Sub

#End Region
#Region " TrackBar2 "

    Private m_TrackBar2StartValue As Integer

    ''' <summary>
    ''' Mirrors TrackBar1 for the second document view, with the same seeding, re-entry guard and
    ''' zoom direction rules.
    ''' </summary>
    Private Sub TrackBar2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.GotFocus
        m_TrackBar2StartValue = Me.TrackBar2.Value
        SwitchViewerFocus(m_DocView2)
    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
        Static Running As Boolean = False
        If Running Then Return
        Running = True

        Static iLastValue As Integer = m_TrackBar2StartValue
        If iLastValue > Me.TrackBar2.Value Then
            m_DocView2.ZoomIn()
        Else
            m_DocView2.ZoomOut()
        End If

        iLastValue = Me.TrackBar2.Value

        Running = False

    End Sub

#End Region
#Region " Print Notes "

    Private Sub picPrintNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPrintNotes.Click

        ' The picture is disabled while the dialog and printing run, and the Finally block
        ' re-enables it even if printing throws.
        picPrintNotes.Enabled = False
        Try

        Dim doc As New System.Drawing.Printing.PrintDocument
        Using doc

            doc.DocumentName = My.Resources.Document_Viewer_String111

            Dim PrintDialog As New PrintDialog
            PrintDialog.Document = doc

            If PrintDialog.ShowDialog() = DialogResult.OK Then
                ' The page handler is attached only for this print run and removed once Print
                ' returns.
                AddHandler doc.PrintPage, AddressOf PrintPageHandler
                doc.Print()
                RemoveHandler doc.PrintPage, AddressOf PrintPageHandler
            End If

        End Using

        Finally
            picPrintNotes.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Draws all of the notes text into one rectangle. HasMorePages is never set, so each print run
    ''' produces one page.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal args As System.Drawing.Printing.PrintPageEventArgs)

        Using font As New System.Drawing.Font("Microsoft San Serif", 10)

        'This determines the working size of the page
        Dim Area As RectangleF

        ' The printable area gets its origin moved to 50,50 and its width cut by 50, while its
        ' height is kept. Example: 827x1169 becomes (50, 50, 777, 1169).
        Area = args.PageSettings.PrintableArea
        Area.X = 50
        Area.Y = 50
        Area.Width -= 50

        Using drawFont As New System.Drawing.Font(font, FontStyle.Regular)
            args.Graphics.DrawString(Me.txtDocNotes.Text, drawFont, Brushes.Black, Area)
        End Using
        End Using

    End Sub

#End Region
#Region " Selected Info Menu "

    ''' <summary>
    ''' The menu's Tag holds the selected text. Clearing it after use keeps a later action from
    ''' reusing old text.
    ''' </summary>
    Private Sub mnuSelectedInfoCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelectedInfoCopy.Click

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(mnuSelectedInfo.Tag)
        mnuSelectedInfo.Tag = Nothing

    End Sub

    Private Sub mnuSelectedInfoGlobal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelectedInfoGlobal.Click

        ' Project ID 0 tells SearchProject to run a global search.
        SearchProject(0, mnuSelectedInfo.Tag)
        mnuSelectedInfo.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Runs only when the clicked item's Tag is numeric; the per-project items built in
    ''' mnuSelectedInfo_Opening carry the project ID there.
    ''' </summary>
    Private Sub mnuSelectedInfoProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelectedInfoProjects.Click

        If IsNumeric(sender.tag) Then
            SearchProject(sender.tag, mnuSelectedInfo.Tag)
        End If
        mnuSelectedInfo.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Builds a Search.aspx URL and opens it with the default handler. The base URL comes from the
    ''' file viewer's SiteURL, falling back to its Connection. Without a file viewer, it comes from
    ''' m_SiteURL, falling back to m_Connection.
    ''' </summary>
    Private Sub SearchProject(ByVal ProjectID As Long, ByVal SearchTerm As String)
        Dim sField As Long = 0
        Dim sURL As String = String.Empty
        If m_FileViewer IsNot Nothing Then
            sURL = m_FileViewer.SiteURL
            'no guarantee site has been set accurately
            If sURL = String.Empty Then
                sURL = m_FileViewer.Connection
            End If
        Else
            sURL = m_SiteURL
            'no guarantee site has been set accurately
            If sURL = String.Empty Then
                sURL = m_Connection
            End If
        End If

        If sURL.EndsWith("/") = False Then
            sURL &= "/"
        End If
        sURL &= "Search.aspx?FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID & "&Direct=1"

        ' A global search still sends a ProjectID, taken from the file viewer's project, then
        ' m_Project, then m_ProjectID.
        If ProjectID = 0 Then
            sURL &= "&RunGlobalSearch=1"

            If m_FileViewer IsNot Nothing AndAlso m_FileViewer.Project IsNot Nothing Then
                ProjectID = m_FileViewer.Project.ID
            ElseIf m_Project IsNot Nothing Then
                ProjectID = m_Project.ID
            Else
                ProjectID = m_ProjectID
            End If

        End If
        sURL &= "&ProjectID="
        sURL &= ProjectID

        ' The search field is the project's KeyField, or 1 when no project object is at hand.
        If m_FileViewer IsNot Nothing AndAlso m_FileViewer.Project IsNot Nothing Then
            sField = m_FileViewer.Project.KeyField
        ElseIf m_Project IsNot Nothing Then
            sField = m_Project.KeyField
        Else
            sField = 1
        End If

        ' The same encoded term is sent as both FieldN and FieldNTo. Example: field 3 and term
        ' "A&B" add "&Field3=A%26B&Field3To=A%26B".
        sURL &= "&Field"
        sURL &= sField
        sURL &= "="
        sURL &= HttpUtility.UrlEncode(SearchTerm)

        sURL &= "&Field"
        sURL &= sField
        sURL &= "To"
        sURL &= "="
        sURL &= HttpUtility.UrlEncode(SearchTerm)

        ' A failed browser launch is swallowed.
        Try
            Process.Start(sURL)
        Catch ex As Exception
            'Launch failed
        End Try

    End Sub

    ''' <summary>
    ''' The project submenu is filled only while it is empty, so projects load once. If m_FBBusiness
    ''' is Nothing, the menu opens without them and the load is tried again next time.
    ''' </summary>
    Private Sub mnuSelectedInfo_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuSelectedInfo.Opening

        If mnuSelectedInfoProjects.DropDownItems.Count = 0 Then
            If m_FBBusiness Is Nothing Then
                Exit Sub
            End If

            Cursor.Current = Cursors.WaitCursor
            LogPoint_Int("Get Projects - Start")
            m_FBBusiness.Projects.Fill()
            For Each p As Project In m_FBBusiness.Projects
                Dim Item As New System.Windows.Forms.ToolStripMenuItem(p.Name)
                Item.Tag = p.ID
                mnuSelectedInfoProjects.DropDownItems.Add(Item)
                ' Each item's Tag holds the project ID that mnuSelectedInfoProject_Click checks.
                AddHandler Item.Click, AddressOf mnuSelectedInfoProject_Click
            Next
            LogPoint_Int("Get Projects - End")
            Cursor.Current = Cursors.Default
        End If

    End Sub

#End Region
#Region " Toolstrip "

    Private Sub btnPanelCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPanelCustom.Click

        ShowPanels()

    End Sub

    ''' <summary>
    ''' The toggle button and its splitter are shown only while the custom panel has controls.
    ''' Adding a control also checks the button; removing one hides it without unchecking it.
    ''' </summary>
    Private Sub pnlCustom_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles pnlCustom.ControlAdded

        btnPanelCustom.Visible = pnlCustom.Controls.Count > 0
        splitPanelCustom.Visible = btnPanelCustom.Visible

        If pnlCustom.Controls.Count > 0 Then
            btnPanelCustom.Checked = True
        End If

    End Sub

    Private Sub pnlCustom_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles pnlCustom.ControlRemoved
        btnPanelCustom.Visible = pnlCustom.Controls.Count > 0
        splitPanelCustom.Visible = btnPanelCustom.Visible
    End Sub

#End Region
#Region " Timers "

    ''' <summary>
    ''' Acts as a one-shot: the timer stops itself first. If the current view has no document yet,
    ''' messages are pumped once before ShowData.
    ''' </summary>
    Private Sub tmrShowDoc_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            tmrShowDoc.Stop()
            If m_CurrentDocView.Document Is Nothing Then
                Application.DoEvents()
            End If

            If tmrShowDoc IsNot Nothing AndAlso m_Document IsNot Nothing Then
                If m_CurrentDocView.ShowData() Then
                    ' If the view ended up with a different document, it becomes m_Document before
                    ' the status, toolbar and menus are refreshed.
                    If m_Document.ID <> m_CurrentDocView.Document.ID Then
                        m_Document = m_CurrentDocView.Document
                    End If
                    ShowStatus("")
                    SetToolbarDisplay()
                    SetMenus()
                End If
            End If


            If tmrShowData IsNot Nothing Then
                ' The data timer's interval is 256 ms when m_DownloadTimeout is 0, and otherwise
                ' the timeout times 1024. Example: a timeout of 5 gives 5120.
                tmrShowData.Interval = IIf(m_DownloadTimeout = 0, 256, m_DownloadTimeout * 1024)

            End If
            If tmrShowData IsNot Nothing Then
                tmrShowData.Start()
            End If

        Catch ex As Exception
            ' A message is shown only when the window handle is gone; any other exception is
            ' dropped.
            If Not Me.IsHandleCreated Then
                MessageBox.Show("There was an attempt to close the viewer while it was processing. The application will close now.")
            End If
        End Try

    End Sub

#End Region
#Region " Revision Description "

    ''' <summary>
    ''' Edits the description of the first selected revision. An empty answer, which is also what
    ''' Cancel returns from InputBox, leaves everything unchanged.
    ''' </summary>
    Private Sub mnuRevDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRevDescription.Click

        If lvRev.SelectedItems.Count > 0 Then
            Dim li As ListViewItem = lvRev.SelectedItems(0)
            If TypeOf li.Tag Is Document Then
                Dim doc As Document = li.Tag
                Dim ret As String = doc.Description
                ret = InputBox(My.Resources.Document_Viewer_String112, My.Resources.Document_Viewer_String113, ret)
                If ret = String.Empty Then
                    Exit Sub
                End If

                doc.Description = ret
                ' The save uses SaveStyle SkipRevision. If it fails, the new description stays on
                ' the object in memory, but the list cell is not updated.
                doc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision

                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Try
                    doc.Save()
                Catch ex As Exception
                    MessageBox.Show(My.Resources.Document_Viewer_String114 & " - " & ex.Message, My.Resources.Document_Viewer_String115, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Finally
                    Me.Cursor = Cursors.Default
                End Try

                ' Column 3 of the revision list shows the description.
                li.SubItems(3).Text = ret

            End If
        End If

    End Sub

#End Region
#Region "Visual Workflow view"

    Private Sub picVisualWorkflow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picVisualWorkflow.Click
        ' A new dialog is made only when none exists or the last one is hidden; the old instance
        ' is disposed first.
        If IsNothing(VisualWorkflowView) OrElse Not VisualWorkflowView.Visible Then
            If VisualWorkflowView IsNot Nothing Then VisualWorkflowView.Dispose()
            VisualWorkflowView = New frmVisualWorkflow(m_RoutedItem, FBBusiness, m_SiteURL)
            VisualWorkflowView.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Ensures the browser emulation value exists first. It then returns True only when the applied
    ''' group has workflow reporting, the route type isn't None, and the item is on a route step
    ''' above 0.
    ''' </summary>
    Private Function CanShowVisualWorkflow() As Boolean
        CheckBrowserEmulation()
        Dim iRoute As Route = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Route, m_RoutedItem.RouteID)
        Return m_AppliedGroup.WorkFlowReporting AndAlso iRoute.RouteType <> FBEnumerations.RouteType.None AndAlso m_RoutedItem.RouteStepID > 0
    End Function

    ''' <summary>
    ''' Looks up a per-user FEATURE_BROWSER_EMULATION value named after this executable's file name.
    ''' It writes one only when none is found, so an existing value is kept.
    ''' </summary>
    Private Sub CheckBrowserEmulation()
        Dim exeName As String = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        Dim os As Object = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION", exeName, Nothing)

        If IsNothing(os) Then
            ApplyCSS3RegistryFix()
        End If
    End Sub

    Private Sub ApplyCSS3RegistryFix()
        Dim exeName As String = System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        ' Registry.SetValue creates the key if it is missing and stores 9999 as a DWORD under the
        ' executable's file name.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION",
                               exeName, 9999, Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

#End Region

#Region "Tab Control"
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Full text is fetched each time the tab named TabPage2 (compared case-insensitively) is
        ' selected.
        If Me.TabControl1.SelectedTab.Name.ToUpper.Equals("TABPAGE2") Then
            GetFullText()
        End If
    End Sub
#End Region

#Region "Line Items"

    ''' <summary>
    ''' Returns the related data-entry project ID when the user may work on line items, and 0
    ''' otherwise. Access is granted to admins, when the relation's rights are All, or when the
    ''' rights are Group and the user is in one of its groups. As side effects, it sets
    ''' m_FileRelation to the first relation and sets the enabled state of the line item buttons.
    ''' </summary>
    Private Function CheckLineItemProject(mProjectID As Long) As Integer
        Dim DataEntryProjectID As Integer = 0
        Dim RevisionRight As Boolean = False
        Dim ProjectData As Project = Nothing
        ProjectData = m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, mProjectID)
        If Not ProjectData Is Nothing Then
            If Not m_FBBusiness.Settings.Filled Then m_FBBusiness.Settings.Fill()
            ProjectData.FileRelations.Fill()
            m_FileRelation = ProjectData.FileRelations(0)
            If ProjectData.FileRelations.Count > 0 Then
                DataEntryProjectID = Convert.ToInt32(ProjectData.FileRelations(0).RelatedProjectID)
                ' Line-level calculation is on only when the quantity, amount and total fields are
                ' all set above 0.
                If m_FileRelation.LineQuantityField > 0 AndAlso m_FileRelation.LineAmountField > 0 AndAlso m_FileRelation.LineTotalField > 0 Then
                    m_LineLevelCalculation = True
                Else
                    m_LineLevelCalculation = False
                End If
            End If

            If DataEntryProjectID > 0 Then
                If m_FBBusiness.LoggedInUser.Admin Then
                    RevisionRight = True
                End If
                If m_FileRelation.Rights = FBEnumerations.FileRelation.Rights.All Then
                    RevisionRight = True
                ElseIf m_FileRelation.Rights = FBEnumerations.FileRelation.Rights.Group Then
                    m_FileRelation.Groups.Fill()
                    For Each RelationGroup As Group In m_FileRelation.Groups
                        RelationGroup.Users.Fill()
                        If Not RelationGroup.Users.FindUser(m_FBBusiness.LoggedInUser.UserID) Is Nothing Then
                            RevisionRight = True
                        End If
                    Next
                End If
            End If
            If RevisionRight Then
                ' The user's applied group on the data-entry project decides the buttons. All
                ' three start disabled; Save and Add are enabled for entry or edit rights, and
                ' Delete for delete rights.
                Dim LineItemGroup As Group = m_FBBusiness.GetAppliedGroup(m_FBBusiness.LoggedInUser.UserID, DataEntryProjectID)
                If Not LineItemGroup Is Nothing Then
                    m_LineItemControl.btnSaveLineItems.Enabled = False
                    m_LineItemControl.btnAddLineItem.Enabled = False
                    m_LineItemControl.btnDelLineItem.Enabled = False
                    If LineItemGroup.FileEntry Or LineItemGroup.FileEdit = True Then
                        m_LineItemControl.btnSaveLineItems.Enabled = True
                        m_LineItemControl.btnAddLineItem.Enabled = True
                    End If
                    If LineItemGroup.FileDelete = True Then
                        m_LineItemControl.btnDelLineItem.Enabled = True
                    End If
                    Return DataEntryProjectID
                Else
                    Return 0
                End If

            Else
            End If
        Else
        End If
        ' Return Nothing from an Integer function yields 0, so every path without access returns
        ' 0.
        Return Nothing
    End Function

    Private Sub FormHide(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
    End Sub

    ''' <summary>
    ''' With an advanced indexing form open, the user is asked whether to save through it. Otherwise
    ''' m_IsFromFormHide is set before checking for newly added items.
    ''' </summary>
    Public Sub CloseLineItem()
        m_LineItemControl.btnSaveLineItems.Focus()
        If Not m_AdvanceIndexingForm Is Nothing Then
            If MessageBox.Show("Do you wish to save the line item data before you leave?", "Advanced Indexing", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then 'Advanced Indexing
                m_AdvanceIndexingForm.SaveData()
            End If
        Else
            m_IsFromFormHide = True
            CheckForNewlyAddedItems()
        End If
    End Sub
#End Region

#Region "Revision Description"

    ''' <summary>
    ''' Decides from CheckLineItemProject whether to show the line item control docked in the
    ''' related files panel. If not, the panel, its toggle button and splitter are hidden and the
    ''' button is unchecked. Indexing is set up with Nothing before the control is placed, and again
    ''' with the data-entry project afterwards.
    ''' </summary>
    Private Sub m_FileViewer_FB_SetMenus(ByVal RootMenu As System.Windows.Forms.ContextMenuStrip, ByVal FileMenu As System.Windows.Forms.ContextMenuStrip, ByVal SeparatorMenu As System.Windows.Forms.ContextMenuStrip, ByVal DividerMenu As System.Windows.Forms.ContextMenuStrip, ByVal PageMenu As System.Windows.Forms.ContextMenuStrip, ByVal MasterSheetMenu As System.Windows.Forms.ContextMenuStrip)
        Log(String.Format("SetMenus Start: {0}", sw.Elapsed))

        Dim RevisionProjectID As Long = 0
        RevisionProjectID = CheckLineItemProject(m_FileViewer.Project.ProjectID)

        If RevisionProjectID > 0 Then
            SetupLineItemIndexing(Nothing)
            Dim ParentForm As Form
            ParentForm = CType(m_FileViewer, UserControl).ParentForm

            Me.pnlSplitRelatedFiles.Controls.Add(m_LineItemControl)
            m_LineItemControl.Dock = DockStyle.Fill
            Me.pnlSplitRelatedFiles.Visible = True
            Me.btnPanelRelFiles.Visible = True

            Log(String.Format("SetMenus 1: {0}", sw.Elapsed))

            ' Removing the handler before adding it keeps FormHide attached at most once, however
            ' often menus are set.
            RemoveHandler ParentForm.FormClosing, AddressOf FormHide
            AddHandler ParentForm.FormClosing, AddressOf FormHide

            Me.ParentForm.KeyPreview = False
            ' The advanced indexing button follows the relation's IsAdvanceMode; it is left as it
            ' was when there is no relation.
            If Not m_FileRelation Is Nothing Then
                If m_FileRelation.IsAdvanceMode Then
                    m_LineItemControl.btnAdvanceIndexing.Visible = True
                Else
                    m_LineItemControl.btnAdvanceIndexing.Visible = False
                End If
            End If
            SetupLineItemIndexing(m_FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, RevisionProjectID))
        Else
            Me.pnlSplitRelatedFiles.Visible = False
            Me.btnPanelRelFiles.Visible = False
            Me.splitPanelRelFiles.Visible = False
            Me.btnPanelRelFiles.Checked = False
        End If

        CheckFileDeleteRight()
        Log(String.Format("SetMenus End: {0}", sw.Elapsed))

    End Sub

    Private Sub m_FileViewer_FB_FileSelected(ByVal File As File)
        ' The ID is read from m_FileViewer.File, not the parameter. On a new file, any open
        ' advanced indexing form is offered a save, then closed and released so it doesn't carry
        ' over.
        If m_LastFileID <> m_FileViewer.File.ID Then
            If Not m_AdvanceIndexingForm Is Nothing Then
                If MessageBox.Show("Do you wish to save the line item data before you leave?", "Advanced Indexing", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    m_AdvanceIndexingForm.SaveData()
                    m_AdvanceIndexingForm.FillLineItemGrid()
                End If
                m_AdvanceIndexingForm.Close()
                m_AdvanceIndexingForm = Nothing
            End If
            m_LastFileID = m_FileViewer.File.ID
        End If
        ' Line items are restored and recalculated on every selection, including re-selecting the
        ' same file.
        RestoreLineItems()
        PerformLineCalculation()
    End Sub

#End Region

End Class


End Namespace
