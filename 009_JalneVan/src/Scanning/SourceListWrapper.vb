''' <summary>
''' Lets the user pick one of the scanner sources by name. SelectSource returns the index of the
''' chosen source, or -1 when the list is empty or the dialog is cancelled.
''' </summary>
Public Class SourceListWrapper
    Private ReadOnly m_Sources As List(Of String)

    Public Sub New(ByVal Sources As List(Of String))
        m_Sources = If(Sources, New List(Of String))
    End Sub

    Public Function SelectSource() As Integer
        If m_Sources.Count = 0 Then Return -1
        Using dlg As New Form, lst As New ListBox, ok As New Button, cancel As New Button
            dlg.Text = "Select Source"
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterScreen
            dlg.ClientSize = New Size(300, 220)
            lst.SetBounds(10, 10, 280, 160)
            lst.Items.AddRange(m_Sources.ToArray)
            lst.SelectedIndex = 0
            ok.Text = "OK" : ok.DialogResult = DialogResult.OK : ok.SetBounds(130, 180, 75, 28)
            cancel.Text = "Cancel" : cancel.DialogResult = DialogResult.Cancel : cancel.SetBounds(215, 180, 75, 28)
            dlg.Controls.AddRange(New Control() {lst, ok, cancel})
            dlg.AcceptButton = ok : dlg.CancelButton = cancel
            If dlg.ShowDialog() <> DialogResult.OK Then Return -1
            Return lst.SelectedIndex
        End Using
    End Function
End Class
