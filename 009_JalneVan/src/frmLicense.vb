' Reads the whole text of a file the user picks into the code box, replacing what it held.
Imports System.IO

Public Class frmLicense

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        Dim openDialog As New OpenFileDialog
        If openDialog.ShowDialog = DialogResult.OK Then
            ' An empty file name leaves the box unchanged.
            If openDialog.FileName = String.Empty Then Return
            Dim reader As New StreamReader(openDialog.FileName)
            txtCode.Text = reader.ReadToEnd
            reader.Close()
        Else
            Return
        End If
    End Sub
End Class
