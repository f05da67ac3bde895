' Routes the selected documents to one chosen user as an ad hoc task. The selection is checked
' first, then the user goes through three dialogs in order: a picker filled from the current
' project's visible users, a notes prompt, and an options form for the return flag and an optional
' due date. Cancelling any of these steps leaves before any document is routed. Each document is
' then routed in turn, with a per-document error prompt and one summary message at the end.
Imports JalneVan.Business
Namespace Viewers
Partial Public Class FileViewer


    Public Sub RouteDocumentAdhoc() Implements JalneVan.Interfaces.Viewers.iFileViewer.RouteDocumentAdhoc

        Dim RecordsCount As Integer
        Dim documents As DocumentCollection = GetSelectedDocuments_Int()
        For Each d As Document In documents
            If d.IsMasterSheet Then
                RecordsCount += 1
            End If
        Next

        ' One master sheet anywhere in the selection refuses the whole selection, and this check
        ' runs before the empty-selection check.
        If RecordsCount > 0 Then
            MessageBox.Show(My.Resources.Resources.FileViewer_RouteDocs_Msg_CannotRouteMasterSheet, My.Resources.Resources.FileViewer_RouteDocs_TitleMsg_CannotRouteMasterSheet, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If documents.Count = 0 Then
            MessageBox.Show(My.Resources.Resources.File_Viewer_String93, My.Resources.Resources.File_Viewer_String94, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' With more than one document the user confirms first, and the count is formatted into the
        ' question; for example, 3 selected documents put 3 into the message.
        If documents.Count > 1 Then
            If MessageBox.Show(String.Format(My.Resources.Resources.File_Viewer_String95, documents.Count.ToString), My.Resources.Resources.File_Viewer_String96, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        'get the user list
        LogPoint_Int("Get Users - Start")
        ' The filter is set on the shared Users collection of m_FBBusiness before Fill, so the
        ' list holds visible users of the current project, ordered by display name.
        m_FBBusiness.Users.Filter.Hidden = FBEnumerations.UserVisibility.Visible
        m_FBBusiness.Users.Filter.ProjectID = m_Project.ProjectID
        m_FBBusiness.Users.Filter.Sort = "Displayname"

        m_FBBusiness.Users.Fill()
        LogPoint_Int("Get Users - End")

        If m_FBBusiness.Users.Count = 0 Then
            MessageBox.Show(My.Resources.Resources.File_Viewer_String106, My.Resources.Resources.File_Viewer_String98, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'filter out hidden and psv users...
        Dim al As ArrayList = New ArrayList
        ' Users to drop are gathered first and removed in a second loop, so the Users collection
        ' is not changed while For Each is walking it.
        For Each t As User In m_FBBusiness.Users
            If t.Hidden = True Or t.Active = False Then
                al.Add(t)
            End If
        Next

        For Each t As User In al
            m_FBBusiness.Users.Remove(t)
        Next

        ' GetListOption is given this User instance, and the cast to User before routing depends
        ' on UserFramework holding the picked user once the prompt returns.
        Dim UserFramework As Base = New User
        Dim f As frmPrompt = New frmPrompt

        If f.GetListOption(CType(m_FBBusiness.Users, BaseCollection), UserFramework, My.Resources.Resources.File_Viewer_String107) = DialogResult.Cancel Then
            f.Dispose()
            Exit Sub
        End If

        f.Dispose()
        Dim s As String = String.Empty
        f = New frmPrompt

        ' s receives the note text from the prompt and is passed as the last argument of
        ' RouteToUser for every document.
        If f.GetNotes(s, My.Resources.Resources.File_Viewer_String108) = DialogResult.Cancel Then
            f.Dispose()
            Exit Sub
        End If

        f.Dispose()
        ' This date is the one passed to RouteToUser whenever the options form leaves chkDueDate
        ' unchecked.
        Dim d1 As Date = CDate("1/1/1990")
        Dim chkReturnChecked As Boolean = True
        Dim frmAdhocOptions As frmAdhocOptions = New frmAdhocOptions

        If frmAdhocOptions.ShowDialog <> Windows.Forms.DialogResult.OK Then
            frmAdhocOptions.Dispose()
            Exit Sub
        End If

        chkReturnChecked = frmAdhocOptions.chkReturn.Checked
        If frmAdhocOptions.chkDueDate.Checked Then
            d1 = frmAdhocOptions.DateTimePicker1.Value
        End If

        frmAdhocOptions.Dispose()

        ' The wait cursor is set only after all dialogs are closed, so the earlier Exit Sub paths
        ' have no cursor to restore.
        Cursor.Current = Cursors.WaitCursor
        'attach the doc to each user
        If UserFramework IsNot Nothing Then
            ' Each failed document adds to ErrorCount. Answering No to the error prompt skips the
            ' remaining documents, and Yes moves on to the next one.
            Dim ErrorCount As Integer = 0
            For Each d As Document In documents
                Try
                    d.RouteToUser(CType(UserFramework, User), chkReturnChecked, d1, s)
                Catch ex As Exception
                    ErrorCount += 1
                    ' ex.Message fills placeholder 0 and the two newlines fill placeholders 1 and
                    ' 2 of the resource text.
                    If MessageBox.Show(String.Format(My.Resources.Resources.File_Viewer_String101,
                                                     ex.Message, Environment.NewLine, Environment.NewLine),
                                        My.Resources.Resources.File_Viewer_String102, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                        Exit For
                    End If
                End Try
            Next

            ' Any error gives one summary message in place of the success message. The success
            ' message is also left out when DisableConfirmationPrompt is True.
            If ErrorCount > 0 Then
                MessageBox.Show(My.Resources.Resources.File_Viewer_String104, My.Resources.Resources.File_Viewer_String103, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                If DisableConfirmationPrompt = False Then
                    MessageBox.Show(My.Resources.Resources.File_Viewer_String105, My.Resources.Resources.File_Viewer_String103, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If

        ' The event is raised with m_Document, the document currently shown, and not with the
        ' routed selection.
        RaiseEvent FB_DocSelected(m_Document, True)
        Cursor.Current = Cursors.Default

    End Sub


End Class
End Namespace
