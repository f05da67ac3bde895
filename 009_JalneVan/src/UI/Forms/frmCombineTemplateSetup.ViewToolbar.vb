Namespace UI.Forms
Partial Public Class frmCombineTemplateSetup

    ''' <summary>
    ''' Whether the template rows are being added (new template) or edited.
    ''' </summary>
    Public Enum TemplateModeType
        Add
        Edit
    End Enum

    ''' <summary>
    ''' Toolbar buttons pass straight through to the viewer, and the zoom steps and fit modes belong
    ''' to DocView1 itself.
    ''' </summary>
    Private Sub DocViewToolBar_ZoomIn_Click(sender As Object, e As System.EventArgs) Handles DocViewToolBar_ZoomIn.Click
        DocView1.ZoomIn()
    End Sub

    Private Sub DocViewToolBar_ZoomOut_Click(sender As Object, e As System.EventArgs) Handles DocViewToolBar_ZoomOut.Click
        DocView1.ZoomOut()
    End Sub

    Private Sub DocViewToolBar_FitWidth_Click(sender As Object, e As System.EventArgs) Handles DocViewToolBar_FitWidth.Click
        DocView1.ZoomToWidth()
    End Sub

    Private Sub DocViewToolBar_FitHeight_Click(sender As Object, e As System.EventArgs) Handles DocViewToolBar_FitHeight.Click
        DocView1.ZoomToHeight()
    End Sub

    ''' <summary>
    ''' Rotation is done by DocView1 on the shown document. These handlers keep no state of their
    ''' own.
    ''' </summary>
    Private Sub DovViewToolBar_RotateLeft_Click(sender As Object, e As System.EventArgs) Handles DovViewToolBar_RotateLeft.Click
        DocView1.RotateLeft()
    End Sub

    Private Sub DocViewToolBar_RotateRight_Click(sender As Object, e As System.EventArgs) Handles DocViewToolBar_RotateRight.Click
        DocView1.RotateRight()
    End Sub

    Private Sub mnuSelectScanner_Click(sender As Object, e As System.EventArgs) Handles mnuSelectScanner.Click
        ' The chosen scanner is kept by m_TwainScan. A finished scan arrives through its
        ' BatchComplete event, which is handled with the index-zone code.
        m_TwainScan.SelectScanner()
    End Sub

    Private Sub m_TwainScan_ScanError(ByVal ErrorString As String) Handles m_TwainScan.ScanError
        ' Scan errors are only reported, with the form's caption as the title.
        MessageBox.Show(ErrorString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
End Namespace
