Namespace Viewers

    ''' <summary>
    ''' Small modal prompt used by the viewers: asks for notes (GetNotes) or for one item of a
    ''' collection (GetListOption).
    ''' </summary>
    Public Class frmPrompt
        Inherits System.Windows.Forms.Form

        Private lblPrompt As New System.Windows.Forms.Label
        Private txtNotes As New TextBox
        Private lstItems As New ListBox
        Private WithEvents btnOK As New Button
        Private btnCancel As New Button

        ''' <summary>
        ''' When True, OK is refused until some notes are typed.
        ''' </summary>
        Public Property IsNotesRequired As Boolean = False

        Public Sub New()
            Me.Text = "Notes"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ClientSize = New Size(400, 230)
            lblPrompt.SetBounds(10, 8, 380, 20)
            txtNotes.SetBounds(10, 30, 380, 150)
            txtNotes.Multiline = True
            txtNotes.ScrollBars = ScrollBars.Vertical
            lstItems.SetBounds(10, 30, 380, 150)
            btnOK.Text = "OK"
            btnOK.SetBounds(234, 192, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.SetBounds(315, 192, 75, 25)
            btnCancel.DialogResult = DialogResult.Cancel
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
            Me.Controls.AddRange(New Control() {lblPrompt, txtNotes, lstItems, btnOK, btnCancel})
        End Sub

        Public Function GetNotes(ByRef Notes As String) As DialogResult
            Return GetNotes(Notes, Me.Text)
        End Function

        ''' <summary>
        ''' Shows Notes for editing under Title. On OK, Notes receives the text typed.
        ''' </summary>
        Public Function GetNotes(ByRef Notes As String, ByVal Title As String) As DialogResult
            Me.Text = Title
            lblPrompt.Text = Title
            lstItems.Visible = False
            txtNotes.Visible = True
            txtNotes.Text = Notes
            Dim Result As DialogResult = Me.ShowDialog()
            If Result = DialogResult.OK Then Notes = txtNotes.Text
            Return Result
        End Function

        ''' <summary>
        ''' Lists the items of List (shown by their ToString) under Title. On OK, Selected receives
        ''' the chosen item, or Nothing when none was chosen.
        ''' </summary>
        Public Function GetListOption(ByVal List As IEnumerable, ByRef Selected As Base, ByVal Title As String) As DialogResult
            Me.Text = Title
            lblPrompt.Text = Title
            txtNotes.Visible = False
            lstItems.Visible = True
            lstItems.Items.Clear()
            If List IsNot Nothing Then
                For Each Item As Object In List
                    lstItems.Items.Add(Item)
                Next
            End If
            If Selected IsNot Nothing AndAlso lstItems.Items.Contains(Selected) Then lstItems.SelectedItem = Selected
            Dim Result As DialogResult = Me.ShowDialog()
            If Result = DialogResult.OK Then Selected = TryCast(lstItems.SelectedItem, Base)
            Return Result
        End Function

        Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
            If txtNotes.Visible AndAlso IsNotesRequired AndAlso txtNotes.Text.Trim = String.Empty Then
                MessageBox.Show("Notes are required.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
