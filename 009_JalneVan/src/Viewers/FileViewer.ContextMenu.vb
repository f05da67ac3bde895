' Handles the file viewer's menu and toolbar commands: a web search for the current field value in
' a project, e-mailing viewer links, workflow and activity reports, adding the file to a user's
' clipboard, compliance details, record declaration, holds, and locking. Most commands work on
' m_File, m_Document, or the list that GetSelectedDocuments_Int returns. Record changes are sent
' by filling a new Record with a comma-separated DocumentIDs string and calling Save. Afterwards
' recordOfCurrentDoc is cleared and UpdatePageMenu and ShowStatus refresh the viewer. Web features
' build their URLs from m_SiteURL, and the search falls back to m_Connection.
Imports JalneVan.Business
Imports JalneVan.Core.DAL.FBSQL
Imports JalneVan.Context

Namespace Viewers
Partial Public Class FileViewer

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only where it is attached with AddHandler.
    ''' The clicked item's Tag holds the target project ID and mnuProjects.Tag holds the field
    ''' number. The search term is that field's value in m_File. A non-numeric Tag does nothing.
    ''' </summary>
    Private Sub mnuProject_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNumeric(sender.tag) Then
            SearchProject(CLng(sender.tag), CLng(mnuProjects.Tag), m_File.Field(CInt(CStr(mnuProjects.Tag))))
        End If
    End Sub

    Private Sub SearchProject(ByVal ProjectID As Long, ByVal FieldNumber As Long, ByVal SearchTerm As String)
        Dim f As Long = 0
        Dim url As String = String.Empty

        url = m_SiteURL
        If url = String.Empty Then
            url = m_Connection
        End If

        ' The test is case-insensitive and looks for "HTTP" anywhere in the text, so a base
        ' without it is cleared and then rejected with the error message below.
        If Not url.ToUpper.Contains("HTTP") Then
            url = String.Empty
        End If

        If url = String.Empty Then
            MessageBox.Show(My.Resources.Resources.File_Viewer_String109, My.Resources.Resources.File_Viewer_String110, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not url.EndsWith("/") Then
            url &= "/"
        End If

        url &= "Search.aspx?FBGUID=" & m_FBBusiness.LoggedInUser.FBGUID & "&Direct=1"

        ' For a global search the field number is used as given, and the project ID falls back to
        ' m_Project.ID, or to m_ProjectID when no Project object is loaded.
        If ProjectID = 0 Then
            f = FieldNumber
            url &= "&SearchGlobal=1"
            If Not m_Project Is Nothing Then
                ProjectID = m_Project.ID
            Else
                ProjectID = m_ProjectID
            End If
        Else
            Dim fieldName As String = String.Empty
            If Not m_Project Is Nothing Then
                ' The current project's key field is the default whenever the name lookup below
                ' fails. Both lookups swallow their exceptions, so a failure only leaves f at this
                ' value.
                f = m_Project.KeyField
                'get the field name for this project...
                Try
                    fieldName = m_Project.Fields.FindField(FieldNumber).Name
                Catch ex As Exception

                End Try

                If Not String.IsNullOrEmpty(fieldName) Then
                    '...then find the field number for this field in this project...
                    Try
                        Dim p As Project = Nothing
                        ' The name is mapped into the target project. For example, field 3 named
                        ' "Invoice" here and field 5 named "Invoice" there give f = 5.
                        p = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID), Project)
                        If Not p Is Nothing Then
                            p.Fields.Fill()
                            Dim fld As Field = Nothing
                            fld = p.Fields.FindField(fieldName)
                            If Not fld Is Nothing Then
                                'if/when we find the field set the search to this field #
                                f = fld.Number
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Else
                ' When no Project object is loaded, the search uses field 1 of the target project.
                f = 1
            End If
        End If

        ' Appends a query such as "&ProjectID=12&Field5=term&Field5To=term". The same escaped term
        ' is used as both From and To, and a Nothing term becomes an empty value.
        url &= "&ProjectID="
        url &= ProjectID

        url &= "&Field"
        url &= f
        url &= "="
        url &= Uri.EscapeDataString(If(SearchTerm, String.Empty))

        url &= "&Field"
        url &= f
        url &= "To"
        url &= "="
        url &= Uri.EscapeDataString(If(SearchTerm, String.Empty))

        Try
            ' Process.Start with a URL hands it to the shell's default browser. Any exception is
            ' swallowed, so a failure shows no message.
            System.Diagnostics.Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds an e-mail whose body lists one viewer link per selected document. m_SiteURL must
    ''' start with HTTP after trimming. The trailing slash is added to the m_SiteURL field itself,
    ''' so it stays for later calls.
    ''' </summary>
    Private Sub btnEmailLink_Click(sender As Object, e As EventArgs) Handles btnEmailLink.Click
        If Not m_SiteURL.ToUpper.Trim.StartsWith("HTTP") Then
            MessageBox.Show(My.Resources.Resources.File_Viewer_String111, My.Resources.Resources.File_Viewer_String112, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not m_SiteURL.EndsWith("/") Then
            m_SiteURL &= "/"
        End If

        Dim strSubject As String = String.Empty
        Dim strBody As String = String.Empty

        ' Settings are filled only once, and later calls reuse the filled values.
        If Not FBBusiness.Settings.Filled Then
            FBBusiness.Settings.Fill()
        End If

        ' A configured SystemName is used in the subject and body unless it is empty or equals
        ' "JalneVan", compared without regard to case.
        If Not String.IsNullOrEmpty(FBBusiness.Settings.GetPropertyValue("SystemName")) AndAlso FBBusiness.Settings.GetPropertyValue("SystemName").Trim.ToUpper <> "JalneVan".ToUpper Then
            strSubject = String.Format(My.Resources.Resources.FileViewer_Email_Subject_Link_String, FBBusiness.Settings.GetPropertyValue("SystemName"))
            ' Three line breaks separate the introduction from the links that follow.
            strBody = String.Format(My.Resources.Resources.Email_Body_String, FBBusiness.Settings.GetPropertyValue("SystemName")) & vbCrLf & vbCrLf & vbCrLf
        Else
            strSubject = My.Resources.Resources.File_Viewer_String113
            strBody = My.Resources.Resources.File_Viewer_String114 & vbCrLf & vbCrLf & vbCrLf
        End If

        Dim docs As DocumentCollection = GetSelectedDocuments_Int()
        If docs.Count > 0 Then
            For Each d As Document In docs
                ' Each link has the form
                ' "<site>Output/Viewer.ashx?ShowFileViewer=1&FileID=7&DocumentID=42", one per
                ' line. With no selection, the single link uses m_FileID and m_DocumentID.
                strBody &= String.Format("{0}Output/Viewer.ashx?ShowFileViewer=1&FileID={1}&DocumentID={2}", m_SiteURL, d.FileID, d.DocumentID) & vbCrLf
            Next
        Else
            strBody &= String.Format("{0}Output/Viewer.ashx?ShowFileViewer=1&FileID={1}&DocumentID={2}", m_SiteURL, m_FileID, m_DocumentID) & vbCrLf
        End If

        ' The file and document collections passed to EMailDocuments are new and empty, so only
        ' the subject and body text carry the links.
        Dim fc As FileCollection = New FileCollection()
        Dim dc As DocumentCollection = New DocumentCollection()
        EMailDocuments(m_Project, fc, dc, strSubject, strBody, False, False, False)
    End Sub

    Private Sub mnuFileWorkflowOverdue_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileWorkflowOverdue.Click
        ' All five file-level workflow handlers run the same report for m_FileID and differ only
        ' in the Status value they pass.
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&Status=Overdue Only")
    End Sub

    Private Sub mnuFileWorkflowAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileWorkflowAll.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&Status=All")
    End Sub

    Private Sub mnuFileWorkflowCurrent_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileWorkflowCurrent.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&Status=Current Only")
    End Sub

    Private Sub mnuFileWorkflowIncomplete_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileWorkflowIncomplete.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&Status=Incomplete Tasks")
    End Sub

    Private Sub mnuFileWorkflowSystemSteps_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileWorkflowSystemSteps.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&Status=System Steps")
    End Sub

    Private Sub mnuPageWorkflowOverdue_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageWorkflowOverdue.Click
        ' The page-level workflow handlers add m_Document.ID, so they need a current document.
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&DocumentID=" & m_Document.ID.ToString & "&Status=Overdue Only")
    End Sub

    Private Sub mnuPageWorkflowAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageWorkflowAll.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&DocumentID=" & m_Document.ID.ToString & "&Status=All")
    End Sub

    Private Sub mnuPageWorkflowCurrent_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageWorkflowCurrent.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&DocumentID=" & m_Document.ID.ToString & "&Status=Current Only")
    End Sub

    Private Sub mnuPageWorkflowIncomplete_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageWorkflowIncomplete.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&DocumentID=" & m_Document.ID.ToString & "&Status=Incomplete Tasks")
    End Sub

    Private Sub mnuPageWorkflowSystemSteps_Click(sender As System.Object, e As System.EventArgs) Handles mnuPageWorkflowSystemSteps.Click
        RunReport("Workflow Status Report", "&FileID=" & m_FileID.ToString & "&DocumentID=" & m_Document.ID.ToString & "&Status=System Steps")
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        FindFile()
    End Sub

    Private Sub mnuFileRemove_Click(sender As Object, e As EventArgs) Handles mnuFileRemove.Click
        RemoveFile(m_File)
    End Sub

    Private Sub mnuFileClilpboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClilpboard.Click
        Cursor.Current = Cursors.WaitCursor

        ' DoEvents lets the wait cursor appear before the user list is loaded.
        Application.DoEvents()

        'get the user list
        LogPoint_Int("Get Users - Start")
        m_FBBusiness.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
        m_FBBusiness.Users.Filter.ProjectID = m_Project.ProjectID
        ' Unlike ad hoc routing, no sort is set on the filter here. The list is sorted with Sort
        ' after hidden and inactive users are removed.
        m_FBBusiness.Users.Fill()
        LogPoint_Int("Get Users - End")

        If m_FBBusiness.Users.Count = 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show(My.Resources.Resources.File_Viewer_String106, My.Resources.Resources.File_Viewer_String98, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'filter out hidden and psv users...
        Dim al As New ArrayList
        ' Hidden or inactive users are gathered into al and removed in a separate loop, so the
        ' collection is not changed while it is being enumerated.
        For Each t As User In m_FBBusiness.Users
            If t.Hidden = True Or t.Active = False Then
                al.Add(t)
            End If
        Next

        For Each t As User In al
            m_FBBusiness.Users.Remove(t)
        Next

        m_FBBusiness.Users.Sort()

        Dim UserFramework As Base = New User

        ' Using disposes the prompt on both the Cancel exit and the normal path. The cursor is
        ' reset before leaving because it was set at the start.
        Using f As New frmPrompt()
            If f.GetListOption(CType(m_FBBusiness.Users, BaseCollection), UserFramework, My.Resources.Resources.File_Viewer_String122) = DialogResult.Cancel Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End Using

        'attach the doc to each user
        Dim ids As New ArrayList
        ' Sync receives a one-element list holding only the current file's ID, with the Add batch
        ' type.
        ids.Add(m_File.FileID)

        Dim u As User = CType(UserFramework, User)
        Try
            u.Clipboard.Sync(FBEnumerations.BatchSyncType.Add, ids)
            If Not DisableConfirmationPrompt Then
                ' The same resource string is used for both the text and the title of the message.
                MessageBox.Show(My.Resources.Resources.File_Viewer_String118, My.Resources.Resources.File_Viewer_String118, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' A failed Sync shows ex.Message inside the resource text, and the cursor is still
            ' reset below.
            MessageBox.Show(String.Format(My.Resources.Resources.File_Viewer_String120, ex.Message), My.Resources.Resources.File_Viewer_String121, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuFileActivityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileActivityReport.Click
        RunReport("File Activity Report", "&FileID=" & m_FileID.ToString)
    End Sub

    Private Sub mnuPageDocumentActivityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageDocumentActivityReport.Click
        ' The document activity report is keyed by DocumentID alone, while the file report uses
        ' m_FileID.
        RunReport("Document Activity Report", "&DocumentID=" & m_Document.DocumentID.ToString)
    End Sub
    Private Sub mnuComplianceDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComplianceDetails.Click
        ' The dialog is shown only when a document is current. Using disposes it on every path.
        Using cDetail As New JalneVan.Viewers.Forms.ComplianceDetails()
            If Not m_Document Is Nothing Then
                cDetail.FBBusiness = FBBusiness
                cDetail.DocumentID = m_Document.DocumentID
                cDetail.LockedBy = m_Document.LockedBy

                ' The signature filter asks for at most one active signature, which is enough to
                ' set Signed. An already filled collection is used as it is, without applying this
                ' filter.
                If Not m_Document.DocumentSigs.Filled Then
                    m_Document.DocumentSigs.Filter.RangeBegin = 1
                    m_Document.DocumentSigs.Filter.RangeLength = 1
                    m_Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                    m_Document.DocumentSigs.Fill()
                End If

                If Not m_Document.DocumentSigs.Count = 0 Then
                    cDetail.Signed = True
                End If

                cDetail.ArchiveID = m_Document.ArchiveID
                cDetail.Project = Me.Project
                ' DirectCast requires DisplayContainer to be a TreeView with a selected node. The
                ' node's text and the node itself go to the dialog.
                cDetail.PageName = DirectCast(DisplayContainer, TreeView).SelectedNode.Text
                cDetail.DocNode = DirectCast(DisplayContainer, TreeView).SelectedNode
                cDetail.SiteURL = m_SiteURL
                cDetail.Connection = m_Connection
                cDetail.AppliedGroup = m_AppliedGroup
                Dim dlgOKClick As DialogResult = cDetail.ShowDialog()

                If dlgOKClick = DialogResult.OK Then

                    ' After OK the document is read again from the business layer, and its
                    ' IsRecordDeclared replaces the cached value before the panel and page menu
                    ' refresh.
                    Dim doc As Document = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, m_Document.DocumentID), Document)
                    m_Document.IsRecordDeclared = doc.IsRecordDeclared
                    m_FileViewerPanel.ChangeDocument(m_File, m_Document)
                    recordOfCurrentDoc = Nothing
                    UpdatePageMenu()
                    ShowStatus(String.Empty)
                    Me.UseWaitCursor = False
                End If
            End If
        End Using
    End Sub

    Private Sub mnuDeclareRecords_Click(sender As Object, e As EventArgs) Handles mnuDeclareRecords.Click
        DeclareUnDeclareRecords(True)
    End Sub

    Private Sub mnuUnDeclareRecords_Click(sender As Object, e As EventArgs) Handles mnuUnDeclareRecords.Click
        DeclareUnDeclareRecords(False)
    End Sub

    ''' <summary>
    ''' flag True declares the selected documents as records under a chosen record series, and False
    ''' removes them from their series. A cancelled lock event stops everything before any work is
    ''' done.
    ''' </summary>
    Private Sub DeclareUnDeclareRecords(flag As Boolean)
        Try
            If LockEventRaiser(m_Document).Cancel Then Exit Sub

            Dim DocumentIDs As String = String.Empty
            Dim documents As DocumentCollection = GetSelectedDocuments_Int()
            If documents.Count > 0 Then
                Me.UseWaitCursor = True
                If documents.Count > 0 Then
                    For Each d As Document In documents
                        ' Only unarchived, unlocked, saved documents are included. The IDs are
                        ' joined with a trailing comma, so documents 4 and 9 give "4,9,". If none
                        ' qualify, the method leaves after clearing the wait cursor.
                        If d.ArchiveID = 0 And d.LockedBy = 0 AndAlso d.DocumentID > 0 Then
                            DocumentIDs &= d.DocumentID & ","
                        End If
                    Next

                    If DocumentIDs = String.Empty Then
                        Me.UseWaitCursor = False
                        Exit Sub
                    End If

                    If flag Then
                        Using decRecords As DeclareAsRecord = New DeclareAsRecord
                        decRecords.Label1.Text = "Which Record Series should the documents be assigned to?"
                        ' Active status is added to the policy filter before Fill, so the combo
                        ' lists the project's active policies.
                        Project.Policies.Filter.MultiStatusID.Add(CInt(FBEnumerations.PolicyStatus.Active))
                        Project.Policies.Fill()
                        decRecords.cmbPolicyList.DisplayMember = "Name"
                        decRecords.cmbPolicyList.ValueMember = "PolicyID"

                        For Each rs As Policy In Project.Policies
                            decRecords.cmbPolicyList.Items.Add(rs)
                        Next

                        ' A text placeholder always takes index 0, so real policies start at index
                        ' 1. With no policies, the placeholder alone explains why nothing can be
                        ' chosen.
                        If decRecords.cmbPolicyList.Items.Count > 0 Then
                            decRecords.cmbPolicyList.Items.Insert(0, "-- Select Record Series --")
                            decRecords.cmbPolicyList.SelectedIndex = 0
                        Else
                            decRecords.cmbPolicyList.Items.Insert(0, "No Record Series Have Been Configured")
                            decRecords.cmbPolicyList.SelectedIndex = 0
                        End If

                        ' A count of 1 or less means only the placeholder is present, so both the
                        ' combo and OK are disabled.
                        If decRecords.cmbPolicyList.Items.Count <= 1 Then
                            decRecords.cmbPolicyList.Enabled = False
                            decRecords.btnOK.Enabled = False
                        Else
                            decRecords.cmbPolicyList.Enabled = True
                            decRecords.btnOK.Enabled = True
                        End If

                        If decRecords.ShowDialog = DialogResult.OK Then
                            ' Index 0 is the placeholder, so choosing it only shows a reminder and
                            ' saves nothing.
                            If decRecords.cmbPolicyList.SelectedIndex > 0 Then
                                ' The batch is carried by DocumentIDs with DocumentID set to 0,
                                ' and the record is saved as active with a manual destruction
                                ' source.
                                Dim r As Record = New Record
                                m_FBBusiness.WireObject(r)
                                r.DocumentID = 0
                                r.PolicyID = DirectCast(decRecords.cmbPolicyList.SelectedItem, Policy).PolicyID
                                r.DocumentIDs = DocumentIDs
                                r.Reason = ""
                                r.Status = FBEnumerations.RecordStatus.Active
                                r.DestructionSource = FBEnumerations.DestructionSource.Manual
                                r.Save()

                                If DisableConfirmationPrompt = False Then
                                    MessageBox.Show("Records declared successfully", "Declare Record")
                                End If
                                recordOfCurrentDoc = Nothing

                                If documents.Count > 0 Then
                                    ' The refresh reloads m_Document, the current document,
                                    ' whichever documents were selected.
                                    Dim doc As Document = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, m_Document.DocumentID), Document)
                                    m_Document.IsRecordDeclared = doc.IsRecordDeclared
                                    m_FileViewerPanel.ChangeDocument(m_File, m_Document)
                                    UpdatePageMenu()
                                    ShowStatus(String.Empty)
                                    Me.UseWaitCursor = False
                                End If
                            Else
                                MessageBox.Show("Please select Record Series.", "Declare Record")
                            End If
                        End If
                        End Using
                    Else
                        If MessageBox.Show("Are you sure you want to remove the Record(s) from their Record Series?", "Record Removal Confirmation", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                            ' An UnDeclare record with the same ID list asks for the documents to
                            ' leave their series, and only after the user confirms with Yes.
                            Dim r As Record = New Record
                            m_FBBusiness.WireObject(r)
                            r.DocumentIDs = DocumentIDs
                            r.Status = FBEnumerations.RecordStatus.UnDeclare
                            r.Save()
                            recordOfCurrentDoc = Nothing
                            If DisableConfirmationPrompt = False Then
                                MessageBox.Show("Records removed successfully from Record Series", "Remove from Record Series")
                            End If
                            If documents.Count > 0 Then
                                Dim doc As Document = CType(FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Document, m_Document.DocumentID), Document)
                                m_Document.IsRecordDeclared = doc.IsRecordDeclared
                                m_FileViewerPanel.ChangeDocument(m_File, m_Document)
                                UpdatePageMenu()
                                ShowStatus(String.Empty)
                                Me.UseWaitCursor = False
                            End If
                        End If
                    End If
                    ' This final reset also covers the paths where a dialog was cancelled or No
                    ' was answered.
                    ShowStatus(String.Empty)
                    Me.UseWaitCursor = False
                End If
            End If
        Catch ex As Exception
            ' Any exception is shown with its message, and the status and wait cursor are reset.
            MessageBox.Show(ex.Message, "Error")
            ShowStatus(String.Empty)
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub mnuApplyHold_Click(sender As Object, e As EventArgs) Handles mnuApplyHold.Click
        HoldRecord(True)
    End Sub

    Private Sub mnuRemoveHold_Click(sender As Object, e As EventArgs) Handles mnuRemoveHold.Click
        HoldRecord(False)
    End Sub

    ''' <summary>
    ''' flag True puts every selected document on hold with a reason, and False lifts the hold with
    ''' a choice of destruction schedule. Unlike declaration, no lock event is raised and no
    ''' document is filtered out of the ID list.
    ''' </summary>
    Private Sub HoldRecord(flag As Boolean)
        Try
            Dim DocumentIDs As String = String.Empty
            Dim documents As DocumentCollection = GetSelectedDocuments_Int()
            If documents.Count > 0 Then
                Me.UseWaitCursor = True
                If documents.Count > 0 Then
                    For Each d As Document In documents
                        DocumentIDs &= d.DocumentID & ","
                    Next

                    If DocumentIDs = String.Empty Then
                        Me.UseWaitCursor = False
                        Exit Sub
                    End If

                    If flag Then
                        Using frmApplyHold As frmApplyHold = New frmApplyHold
                        If frmApplyHold.ShowDialog() = DialogResult.OK Then
                            ' A blank or whitespace-only reason stops the hold, but a reason that
                            ' passes is saved untrimmed.
                            If String.IsNullOrEmpty(frmApplyHold.txtReasonForHold.Text.Trim) Then
                                MessageBox.Show("Please provide reason for hold.", "Apply Hold", MessageBoxButtons.OK)
                                Me.UseWaitCursor = False
                                Exit Sub
                            End If
                            Dim r As Record = New Record
                            FBBusiness.WireObject(r)
                            r.Status = FBEnumerations.RecordStatus.OnHold
                            r.Reason = frmApplyHold.txtReasonForHold.Text
                            r.DocumentIDs = DocumentIDs
                            r.Save()
                            If DisableConfirmationPrompt = False Then
                                MessageBox.Show("Record(s) have successfully been put on hold", "Apply Hold")
                            End If
                        End If
                        End Using
                    Else
                        Using frmRemoveRecordFromHold As frmRemoveRecordFromHold = New frmRemoveRecordFromHold
                        frmRemoveRecordFromHold.lblMessage.Text = "You have removed this item from hold; it will be return to their Record Series. Would you like to also return it to it's current destruction schedule or do you prefer to change it's destruction date?"
                        If frmRemoveRecordFromHold.ShowDialog() = DialogResult.OK Then
                            Dim r As Record = New Record
                            FBBusiness.WireObject(r)
                            ' Current keeps the schedule. Add Time sends the days, months and
                            ' years from the numeric inputs. Specific Date zeroes those offsets
                            ' and sends the picked date. With no option checked,
                            ' NewDestructionDateOptions keeps its initial value.
                            If frmRemoveRecordFromHold.rbCurrent.Checked Then
                                r.NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.None
                            ElseIf frmRemoveRecordFromHold.rbAddTime.Checked Then
                                r.NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.AddTimeToCurrentSchedule
                                r.DestructionDays = Convert.ToInt32(frmRemoveRecordFromHold.ndDays.Value)
                                r.DestructionMonths = Convert.ToInt32(frmRemoveRecordFromHold.ndMonths.Value)
                                r.DestructionYears = Convert.ToInt32(frmRemoveRecordFromHold.ndYears.Value)
                            ElseIf frmRemoveRecordFromHold.rbSpecificDate.Checked Then
                                r.DestructionDays = 0
                                r.DestructionMonths = 0
                                r.DestructionYears = 0
                                r.NewDestructionDateOptions = FBEnumerations.NewDestructionDateOptions.SpecificDate
                                r.SpecificDate = frmRemoveRecordFromHold.dtSpecificDate.Value
                            End If
                            r.DocumentIDs = DocumentIDs
                            r.Status = FBEnumerations.RecordStatus.UnHold
                            r.Save()
                            If DisableConfirmationPrompt = False Then
                                MessageBox.Show("Record(s) have successfully been removed from hold.", "Remove Hold")
                            End If
                        End If
                        End Using

                    End If

                    ' The cached record is cleared and the menu refreshed even when a hold dialog
                    ' was cancelled.
                    recordOfCurrentDoc = Nothing

                    UpdatePageMenu()
                    ShowStatus(String.Empty)
                    Me.UseWaitCursor = False
                End If
            End If
        Catch ex As Exception
            ShowStatus(String.Empty)
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    Private Sub mnuFileLock_Click(sender As Object, e As EventArgs) Handles mnuFileLock.Click
        ' The four lock handlers pass LockEntities the lock or unlock flag and the object type,
        ' either the file or the subdivider.
        LockEntities(True, FBEnumerations.ObjectType.File)
    End Sub

    Private Sub mnuFileUnlock_Click(sender As Object, e As EventArgs) Handles mnuFileUnlock.Click
        LockEntities(False, FBEnumerations.ObjectType.File)
    End Sub

    Private Sub mnuLockSubdivider_Click(sender As Object, e As EventArgs) Handles mnuLockSubdivider.Click
        LockEntities(True, FBEnumerations.ObjectType.SubDivider)
    End Sub

    Private Sub mnuUnlockSubdivider_Click(sender As Object, e As EventArgs) Handles mnuUnlockSubdivider.Click
        LockEntities(False, FBEnumerations.ObjectType.SubDivider)
    End Sub
End Class
End Namespace
