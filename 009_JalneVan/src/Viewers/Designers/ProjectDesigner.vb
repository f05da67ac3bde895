' Lets a user edit a project's name and its ordered list of fields in a form-hosted control, then
' save them. The caller sets Project and then calls ShowData, and every handler afterwards works
' on that shared m_Project and its Fields collection. Adding, deleting and reordering change Field
' objects in memory only, and each one redraws the list through ShowFields. Nothing is stored
' until SaveProject runs, either from the Save button or from the prompt the parent form raises on
' closing, which is hooked up when the control gets a parent.
Imports JalneVan.Projects

Namespace Viewers.Designers
Public Class ProjectDesigner

    ''' <summary>
    ''' Shared by every method, and most of them use it without a null check, so Project must be set
    ''' before ShowData or any button is used.
    ''' </summary>
    Private m_Project As Project = Nothing

    Public Property Project As Project
        Get
            Return m_Project
        End Get
        Set(ByVal value As Project)
            m_Project = value
        End Set
    End Property

    Public Sub ShowData()

        If m_Project Is Nothing Then FBFunctions.HandleError("Project is not set.  Project must be set before calling Designer")

        ' Force project fields to be filled
        If Not m_Project.Fields.Filled Then m_Project.Fields.Fill()

        ' Load Project Name
        txtProjectName.Text = m_Project.Name

        ' Show the project fields
        ShowFields()

    End Sub


    Private Sub ShowFields()

        ' Clearing first lets ShowFields run after every edit without duplicating rows.
        lvFields.Items.Clear()

        ' Sort field collection
        m_Project.Fields.Sort("Order, Number")

        ' Populate Field ListView
        For Each projectField As Field In m_Project.Fields
            ' Fields flagged Delete stay in the collection until saved, but are hidden from the
            ' list.
            If projectField.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                Dim lvi As New ListViewItem(projectField.Name)
                lvi.SubItems.Add(projectField.Type.ToString)
                lvi.SubItems.Add(IIf(projectField.Required, "X", String.Empty))
                ' The Tag carries the Field itself, so the delete and move buttons get the object
                ' back from the selected row.
                lvi.Tag = projectField
                lvFields.Items.Add(lvi)
            End If
        Next

    End Sub

    ''' <summary>
    ''' False when the project has no name (the message shown), so the window stays open.
    ''' </summary>
    Private Function SaveProject() As Boolean

        ' Validate
        If String.IsNullOrEmpty(txtProjectName.Text.Trim) Then
            MessageBox.Show("You must enter a project name", "Project Information Incomplete", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtProjectName.Focus()
            Return False
        End If

        ' The project is saved before its fields so that its ID exists, and a new project's fields
        ' are linked to it. Fields flagged Delete are skipped by this loop.
        With m_Project

            ' Set the project properties
            .Name = txtProjectName.Text.Trim

            ' Save the project
            .Save()

            For Each field As Field In m_Project.Fields
                If field.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then
                    field.ProjectID = m_Project.ID
                    field.Save()
                End If
            Next

        End With
        ' True tells both callers that the save went through and the window may close.
        Return True

    End Function

    ''' <summary>
    ''' ParentChanged fires when the control is placed on a form. Any exception, for example when
    ''' ParentForm is Nothing, is ignored.
    ''' </summary>
    Private Sub ProjectDesigner_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged

        If Me.Parent IsNot Nothing Then
            ' Add keyhandler
            Try
                ' KeyPreview makes the form receive key presses before the focused child control
                ' does, so that ParentKeyDown sees them.
                Me.ParentForm.KeyPreview = True
                AddHandler Me.ParentForm.KeyDown, AddressOf ParentKeyDown
                AddHandler Me.ParentForm.FormClosing, AddressOf ParentClosing
            Catch ex As Exception

            End Try
        End If

    End Sub
    
    ''' <summary>
    ''' Cancel keeps the window open. Yes closes only if the save succeeds. No closes and discards
    ''' the changes. With no changes detected, the window closes without a prompt.
    ''' </summary>
    Private Sub ParentClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If HasChanged() Then
            Dim res As DialogResult = MessageBox.Show("Would you like to save your changes?", "Project Changed", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If res = DialogResult.Cancel Then
                e.Cancel = True
                Exit Sub
            ElseIf res = DialogResult.Yes Then
                ' If SaveProject returns False because the name is empty, the close is cancelled.
                ' A thrown error is shown and also cancels the close.
                Try
                    ' Save project
                    e.Cancel = Not SaveProject()
                Catch ex As Exception
                    MessageBox.Show("Error saving project (" & ex.Message & ")", "Project Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub
                End Try
            End If
        End If
    End Sub

    Private Sub ParentKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.A Then
        End If

    End Sub

    Private Sub btnFieldAdd_Click(sender As Object, e As EventArgs) Handles btnFieldAdd.Click

        ' Validate
        If String.IsNullOrEmpty(txtFieldName.Text.Trim) Then
            MessageBox.Show("You must enter a field name", "Field Information Incomplete", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtFieldName.Focus()
            Exit Sub
        ElseIf cmbFieldType.SelectedIndex <= 0 Then
            ' Index 0 counts as no type chosen. The reset after adding a field returns the combo
            ' to this entry.
            MessageBox.Show("You must select a field type", "Field Information Incomplete", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmbFieldType.Focus()
            Exit Sub
        End If

        ' A single pass finds the highest Number and also rejects a name that is already used,
        ' ignoring case and surrounding spaces. Fields flagged Delete are included, so their names
        ' still block reuse. For example, with numbers 1, 2 and 3 the new field gets 4.
        Dim maxFieldNumber As Integer = 0
        ' Make sure the field name is unique
        For Each existingField As Field In m_Project.Fields
            If existingField.Number > maxFieldNumber Then maxFieldNumber = existingField.Number
            If txtFieldName.Text.Trim.ToUpper = existingField.Name.Trim.ToUpper Then
                MessageBox.Show("Field name already in use.  You must enter a unique field name.", "Field Information Incomplete", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFieldName.Focus()
                Exit Sub
            End If
        Next

        maxFieldNumber += 1

        Dim F As New Field(txtFieldName.Text, maxFieldNumber)

        ' The combo text is matched in upper case. Text that matches no case leaves Type as the
        ' new Field set it.
        Select Case cmbFieldType.SelectedItem.ToString.ToUpper.Trim
            Case "TEXT" : F.Type = FBEnumerations.FieldType.Text
            Case "NUMBER" : F.Type = FBEnumerations.FieldType.Number
            Case "DATEFIELD" : F.Type = FBEnumerations.FieldType.DateField
            Case "AUTOCOUNTER" : F.Type = FBEnumerations.FieldType.AutoCounter
            Case "AUTOTEXT" : F.Type = FBEnumerations.FieldType.AutoText
            Case "OPTIONLIST" : F.Type = FBEnumerations.FieldType.OptionList
            Case "PROJECTLINK" : F.Type = FBEnumerations.FieldType.ProjectLink
        End Select

        F.Required = chkRequired.Checked

        ' Add field to project
        m_Project.Fields.Add(F)

        ' Show fields
        ShowFields()

        ' Reset inputs
        txtFieldName.Text = String.Empty
        cmbFieldType.SelectedIndex = 0
        chkRequired.Checked = False
        txtFieldName.Focus()

    End Sub

    Private Sub btnFieldDelete_Click(sender As Object, e As EventArgs) Handles btnFieldDelete.Click

        If lvFields.SelectedItems.Count = 0 Then Exit Sub

        If MessageBox.Show("Are you sure you want to remove this Field?", "Remove Field", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Later fields shift down by one to keep the numbers contiguous. For example, deleting
            ' 2 from 1 to 4 makes 3 become 2 and 4 become 3.
            Dim projectField As Field = lvFields.SelectedItems(0).Tag

            ' Move all other fields down
            For Each existingField As Field In m_Project.Fields
                If existingField.Number > projectField.Number Then existingField.Number -= 1
            Next

            If projectField.ID = 0 Then
                ' Field has never been saved, we can remove it
                m_Project.Fields.Remove(projectField)
            Else
                ' Field has been saved, schedule for deletion
                projectField.SyncFlag = Core.Models.Enums.ObjectSyncFlag.Delete
            End If

            ' Refresh Fields
            ShowFields()

        End If

    End Sub

    ''' <summary>
    ''' Swaps places with the field numbered one less. For example, if 3 is selected, the old 2
    ''' becomes 3 and the selection becomes 2. Number 1 is already at the top.
    ''' </summary>
    Private Sub btnFieldUp_Click(sender As Object, e As EventArgs) Handles btnFieldUp.Click

        If lvFields.SelectedItems.Count = 0 Then Exit Sub

        Dim deleteField As Field = lvFields.SelectedItems(0).Tag
        If deleteField.Number = 1 Then Exit Sub

        Dim thisOrder As Long = deleteField.Number

        ' Move fields down
        For Each existingField As Field In m_Project.Fields
            If existingField.Number = (thisOrder - 1) Then
                existingField.Number += 1
            End If
        Next
        ' Move selected field up
        deleteField.Number -= 1

        ' Refresh Fields
        ShowFields()

    End Sub

    ''' <summary>
    ''' Swaps with the field numbered one more. The upper bound is the collection's Count, which
    ''' includes fields flagged Delete. For example, if 2 of 4 is selected, the old 3 becomes 2 and
    ''' the selection becomes 3.
    ''' </summary>
    Private Sub btnFieldDown_Click(sender As Object, e As EventArgs) Handles btnFieldDown.Click

        If lvFields.SelectedItems.Count = 0 Then Exit Sub

        Dim deleteField As Field = lvFields.SelectedItems(0).Tag
        If deleteField.Number = m_Project.Fields.Count Then Exit Sub

        Dim thisSeq As Long = deleteField.Number

        ' Move fields up
        For Each existingField As Field In m_Project.Fields
            If existingField.Number = (thisSeq + 1) Then
                existingField.Number -= 1
            End If
        Next
        ' Move selected down
        deleteField.Number += 1

        ' Refresh Fields
        ShowFields()

    End Sub

    ''' <summary>
    ''' The parent form closes only after a successful save. A failed validation or an error leaves
    ''' the window open. Closing raises FormClosing, which runs ParentClosing.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Save the project
            If Not SaveProject() Then Exit Sub
        Catch ex As Exception
            MessageBox.Show("Error saving project (" & ex.Message & ")", "Project Save Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Me.ParentForm.Close()

    End Sub


    ''' <summary>
    ''' The name check ignores case and surrounding spaces, so a change in those alone is not
    ''' detected. A field counts as changed when its flag is neither None nor Delete, so deletions
    ''' alone do not trigger the prompt.
    ''' </summary>
    Private Function HasChanged() As Boolean

        ' Compare properties
        If txtProjectName.Text.ToUpper.Trim <> m_Project.Name.ToUpper.Trim Then Return True

        ' Determine if any Fields have been changed
        For Each Field As Field In m_Project.Fields
            If Field.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.None And Field.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then Return True
        Next

        ' Project did not change
        Return False

    End Function

End Class
End Namespace
