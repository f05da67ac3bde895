''' <summary>
''' Dialog that asks for a name for a selection. OK on empty text shows an error box and leaves the
''' dialog open; otherwise it stores the text in SelectionName and closes with DialogResult OK.
''' Cancel closes without touching SelectionName, which keeps any earlier value.
''' </summary>
Public Class frmSaveSelection
    Private m_SelectionName As String

    Property SelectionName As String
        Get
            Return m_SelectionName
        End Get
        Set(value As String)
            Me.m_SelectionName = value
        End Set
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If String.IsNullOrEmpty(Me.txtSelection.Text) Then
            MessageBox.Show("Selection Name cannot be empty.", "Validation Mesage", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
        Else
            Me.m_SelectionName = Me.txtSelection.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
