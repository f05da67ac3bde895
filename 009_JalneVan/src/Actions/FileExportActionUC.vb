Imports System.Windows.Forms
Imports JalneVan.Core.Models
Imports JalneVan.Core.Extensions

Namespace Actions
Public Class FileExportActionUC
  Implements IDataValidatingUserConrol

#Region "Public Functions"

  ''' <summary>
  ''' Perform a data validation process and if it fails return the error message.
  ''' </summary>
  ''' <param name="ErrorMessage">This output will be populated with the error message in the event the data is not valid.</param>
  ''' <returns>True or False; Is the data Valid.</returns>
  Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
    ' Checks run in order, so only the first failure is reported. Text made only of spaces passes.
    If (String.IsNullOrEmpty(txtDescription.Text)) Then
      ErrorMessage = "Please enter a description"
      Return False
    End If
    If (String.IsNullOrEmpty(txtExportLocation.Text)) Then
      ErrorMessage = "Please select an export location."
      Return False
    End If
    Return True
  End Function

#End Region

#Region "Private Methods"

  Private Sub cmbExportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExportType.SelectedIndexChanged
    ' Export type value 2 turns off the CSV name and header-row options. A Nothing value converts
    ' to 0, which leaves them enabled.
    cmbCsvName.Enabled = CInt(cmbExportType.SelectedValue) <> 2
    lblCsvName.Enabled = cmbCsvName.Enabled
    chkIncludeHeaderRow.Enabled = cmbCsvName.Enabled
  End Sub

  Private Sub btnChooseFile_Click(sender As Object, e As EventArgs) Handles btnChooseFile.Click
    Dim dialog = New FolderBrowserDialog
    ' Cancelling the dialog keeps the earlier path.
    If dialog.ShowDialog() = DialogResult.OK Then
      txtExportLocation.Text = dialog.SelectedPath
    End If
  End Sub

#End Region

End Class
End Namespace
