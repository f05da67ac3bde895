' A user control for picking a PDF conversion source; each radio button's change handler sets
' which option panels are visible and loads a matching long description from resources.
Imports JalneVan.Conditions
Imports System.Windows.Forms

Namespace Actions
Public Class ConvertToPDFUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Always returns True and leaves ErrorMessage unset, so any state passes validation.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        Return True
    End Function

    ''' <summary>
    ''' Shows both option panels; the handler also runs when the button is unchecked, because
    ''' Checked is not tested.
    ''' </summary>
    Private Sub rdbTiff_CheckedChanged(sender As Object, e As EventArgs) Handles rdbTiff.CheckedChanged
        pnlTiffOptions.Visible = True
        pnlWordOptions.Visible = True
        Me.lblDescription.Text = My.Resources.Resources.Routing_Action_TiffToPDF_LongDescription
    End Sub

    Private Sub rdbWord_CheckedChanged(sender As Object, e As EventArgs) Handles rdbWord.CheckedChanged
        pnlWordOptions.Visible = True
        pnlTiffOptions.Visible = False
        Me.lblDescription.Text = My.Resources.Resources.Routing_Action_WordToPDF_LongDescription
    End Sub

    Private Sub rdbHtml_CheckedChanged(sender As Object, e As EventArgs) Handles rdbHtml.CheckedChanged
        pnlWordOptions.Visible = True
        pnlTiffOptions.Visible = False
        Me.lblDescription.Text = My.Resources.Resources.Routing_Action_EformToPDF_LongDescription

        If rdbHtml.Checked Then

        End If
    End Sub
End Class
End Namespace
