' Shows a modal dialog for editing a document's separator and divider, each chosen from a combo
' box filled from the project's lists. GetDoc calls SetupForm to rebuild a two-column layout of
' labels and combo boxes, preselects the document's current values and shows the form. It copies
' the combo text back into the document only when the OK button closed the form. The separator row
' appears only when the project enables separators, and the same flag decides whether the
' separator is written back.
Imports JalneVan.Filter

Namespace Viewers
Friend Class frmPromptDocEdit
    Dim lblSep As New Label
    Dim cmbSep As New ComboBox
    Dim lblDiv As New Label
    Dim cmbDiv As New ComboBox

    ''' <summary>
    ''' Preselection matches text exactly. If the current value is not in the list, FindStringExact
    ''' returns -1 and the combo starts with nothing selected. With a Nothing project there is no
    ''' separator row, and the divider combo is empty but editable.
    ''' </summary>
    Public Function GetDoc(ByRef Doc As Document, Proj As Project) As DialogResult
        SetupForm(Proj)
        cmbSep.SelectedIndex = cmbSep.FindStringExact(Doc.Separator, 0)
        cmbDiv.SelectedIndex = cmbDiv.FindStringExact(Doc.Divider, 0)
        ShowDialog()

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' This is the same check SetupForm makes, so the separator is written back only when
            ' its combo was shown.
            If Proj IsNot Nothing AndAlso
               Proj.EnableSeparators = True Then
                Doc.Separator = cmbSep.Text
            End If
            Doc.Divider = cmbDiv.Text
        End If

        Application.DoEvents()

        Return DialogResult
    End Function

    Private Sub SetupForm(Proj As Project)
        ' Clearing first lets the form be set up again without piling up controls, and with two
        ' columns each label lands beside its combo box.
        TableLayoutPanel2.Controls.Clear()
        TableLayoutPanel2.ColumnCount = 2

        If Proj IsNot Nothing AndAlso
           Proj.EnableSeparators = True Then
            Proj.Separators.Filter = New SeparatorFilter
            Proj.Separators.Fill()

            'setup separator input
            TableLayoutPanel2.Controls.Add(lblSep)
            lblSep.Text = My.Resources.Forms_Prompt_Doc_Edit_String1
            lblSep.Anchor = AnchorStyles.None
            lblSep.TextAlign = ContentAlignment.MiddleLeft

            'Determine if list is editable or locked
            If Proj.EnableManualSeparatorEntry = False Then
                cmbSep.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                cmbSep.DropDownStyle = ComboBoxStyle.DropDown
            End If

            cmbSep.AutoCompleteSource = AutoCompleteSource.ListItems
            cmbSep.AutoCompleteMode = AutoCompleteMode.Suggest
            cmbSep.Sorted = True
            TableLayoutPanel2.Controls.Add(cmbSep)
            cmbSep.Dock = System.Windows.Forms.DockStyle.Fill
            cmbSep.Items.Clear()
            ' A leading empty item lets the user choose no separator; the divider list gets the
            ' same entry.
            cmbSep.Items.Add(String.Empty)

            For Each Sep As Separator In Proj.Separators
                cmbSep.Items.Add(Sep)
            Next
        End If

        'Setup divider input
        TableLayoutPanel2.Controls.Add(lblDiv)
        lblDiv.Text = My.Resources.Forms_Prompt_Doc_Edit_String2
        lblDiv.Anchor = AnchorStyles.None
        lblDiv.TextAlign = ContentAlignment.MiddleLeft

        'Determine if list is editable or locked
        If Proj IsNot Nothing AndAlso
           Proj.EnableManualDividerEntry = False Then
            cmbDiv.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cmbDiv.DropDownStyle = ComboBoxStyle.DropDown
        End If

        cmbDiv.AutoCompleteSource = AutoCompleteSource.ListItems
        cmbDiv.AutoCompleteMode = AutoCompleteMode.Suggest
        cmbDiv.Sorted = True
        TableLayoutPanel2.Controls.Add(cmbDiv)
        cmbDiv.Dock = System.Windows.Forms.DockStyle.Fill
        cmbDiv.Items.Clear()

        If Proj IsNot Nothing Then
            Proj.Dividers.Filter = New DividerFilter
            Proj.Dividers.Fill()
            cmbDiv.Items.Add(String.Empty)

            For Each Div As Divider In Proj.Dividers
                cmbDiv.Items.Add(Div)
            Next
        End If

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' GetDoc reads this DialogResult after ShowDialog returns.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
