Namespace UI.Forms

    ''' <summary>
    ''' Lets the user pick items the caller lists in ListBox1; the caller reads
    ''' ListBox1.SelectedItems after OK.
    ''' </summary>
    Public Class CollSelectionDialog
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' A public field, so the caller adds Items before showing the dialog and reads
        ''' SelectedItems afterwards.
        ''' </summary>
        Public ListBox1 As New ListBox
        Private btnOK As New Button
        Private btnCancel As New Button

        Public Sub New()
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.ClientSize = New Size(300, 340)
            ListBox1.SetBounds(10, 10, 280, 284)
            ListBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            ' MultiExtended allows several items to be picked, using Shift for ranges and Ctrl for
            ' single items.
            ListBox1.SelectionMode = SelectionMode.MultiExtended
            btnOK.SetBounds(134, 304, 75, 25)
            btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnOK.Text = "OK"
            ' Both buttons carry a DialogResult, so they close the dialog without any handler.
            btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(215, 304, 75, 25)
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {ListBox1, btnOK, btnCancel})
        End Sub

    End Class

    ''' <summary>
    ''' Drive folder levels of a project: the fields checked become folder levels, in the order
    ''' listed (Up/Down), stored on the fields as EnableFBDrive and FBDriveSortOrder.
    ''' </summary>
    Public Class FBDriveAddLevelDialog
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Must be set before Load. The Field objects are changed in place when OK is pressed.
        ''' </summary>
        Public Property Project As JalneVan.Project
        Private lstFields As New CheckedListBox
        Private WithEvents btnUp As New Button
        Private WithEvents btnDown As New Button
        Private WithEvents btnOK As New Button
        Private btnCancel As New Button

        Public Sub New()
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.ClientSize = New Size(340, 340)
            lstFields.SetBounds(10, 10, 240, 284)
            lstFields.CheckOnClick = True
            ' Each Field is shown by its Name property.
            lstFields.DisplayMember = "Name"
            btnUp.SetBounds(256, 10, 75, 25) : btnUp.Text = "Up"
            btnDown.SetBounds(256, 40, 75, 25) : btnDown.Text = "Down"
            btnOK.SetBounds(175, 304, 75, 25) : btnOK.Text = "OK"
            btnCancel.SetBounds(256, 304, 75, 25) : btnCancel.Text = "Cancel"
            ' Only Cancel has a DialogResult. OK first writes the levels back in its handler and
            ' then sets the result itself.
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {lstFields, btnUp, btnDown, btnOK, btnCancel})
        End Sub

        Private Sub FBDriveAddLevelDialog_Load(sender As Object, e As System.EventArgs) Handles Me.Load
            If Project Is Nothing Then Exit Sub
            ' Enabled fields come first, ordered by FBDriveSortOrder, then disabled fields by
            ' Number. For example, A (enabled, order 2), B (enabled, order 1), C (off, number 3)
            ' and D (off, number 1) list as B, A, D, C.
            Dim Ordered = (From F As Field In Project.Fields Order By If(F.EnableFBDrive, 0, 1), F.FBDriveSortOrder, F.Number Select F).ToList
            For Each F As Field In Ordered
                lstFields.Items.Add(F, F.EnableFBDrive)
            Next
        End Sub

        Private Sub MoveSelected(ByVal Offset As Integer)
            Dim i As Integer = lstFields.SelectedIndex
            ' Moves past either end are ignored. For example, Up on index 0 targets -1 and the
            ' method exits.
            If i < 0 OrElse i + Offset < 0 OrElse i + Offset >= lstFields.Items.Count Then Exit Sub
            Dim Item As Object = lstFields.Items(i)
            ' The checked state is read before RemoveAt drops the item, then reapplied at its new
            ' index.
            Dim Checked As Boolean = lstFields.GetItemChecked(i)
            lstFields.Items.RemoveAt(i)
            lstFields.Items.Insert(i + Offset, Item)
            lstFields.SetItemChecked(i + Offset, Checked)
            ' Reselecting the moved item lets repeated Up or Down clicks keep moving the same
            ' field.
            lstFields.SelectedIndex = i + Offset
        End Sub

        Private Sub btnUp_Click(sender As Object, e As System.EventArgs) Handles btnUp.Click
            MoveSelected(-1)
        End Sub

        Private Sub btnDown_Click(sender As Object, e As System.EventArgs) Handles btnDown.Click
            MoveSelected(1)
        End Sub

        Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
            ' Checked fields are numbered from 1 in list order. Unchecked fields keep their old
            ' FBDriveSortOrder. For example, checked, unchecked, checked gives 1, unchanged, 2.
            Dim Order As Integer = 0
            For i As Integer = 0 To lstFields.Items.Count - 1
                Dim F As Field = CType(lstFields.Items(i), Field)
                F.EnableFBDrive = lstFields.GetItemChecked(i)
                If F.EnableFBDrive Then
                    Order += 1
                    F.FBDriveSortOrder = Order
                End If
            Next
            ' Setting DialogResult here closes the dialog after the fields are updated.
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
