' Edits a check list definition on top of BaseControl. On load, focus goes to Description with the
' caret placed after its text. FBObjectUpdate runs the base update and turns any exception into an
' error message and a Cancel result, so callers check the returned DialogResult instead of
' catching.
Imports ObdaTix
Namespace UI.Forms
Public Class CheckListDef
    Inherits JalneVan.UI.Forms.BaseControl

    ''' <summary>
    ''' Returns OK; a base update failure is reported via HandleError, not thrown, and returns Cancel.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.CheckListDef_String1)
            Return DialogResult.Cancel
        End Try
        Return DialogResult.OK
    End Function

    Private Sub CheckListDef_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ActiveControl = Description
        ' The start index equals the text length, so the caret lands after the last character and
        ' no text is highlighted.
        Description.Select(Description.TextLength, Description.TextLength)
    End Sub

    Protected Overrides Sub InitData()
        m_CaptionTitle = My.Resources.CheckListDef_String1
    End Sub

    Protected Overrides Sub GetProperties()
        MyBase.GetProperties()
    End Sub
End Class
End Namespace
