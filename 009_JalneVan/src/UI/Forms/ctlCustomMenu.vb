' Wraps a context menu in a user control and turns each of its three item clicks into a public
' event. Each event carries CustomMenuEventArgs built from this control's Name, so a handler can
' tell which instance raised it. On load, the parent form's template mode decides whether the
' delete item or the reset item is hidden.
Namespace UI.Forms
Public Class ctlCustomMenu
    Public Event OnDeleteRow(sender As Object, e As CustomMenuEventArgs)
    Public Event OnResetRow(sender As Object, e As CustomMenuEventArgs)
    Public Event OnScriptingRow(sender As Object, e As CustomMenuEventArgs)
    Private Sub mnuDeleteRow_Click(sender As Object, e As EventArgs) Handles mnuDeleteRow.Click
        Dim args As New CustomMenuEventArgs

        args.SetMenuArguments(Me.Name)
        RaiseEvent OnDeleteRow(sender, args)

    End Sub
    Private Sub mnuResetRow_Click(sender As Object, e As EventArgs) Handles mnuResetRow.Click
        Dim args As New CustomMenuEventArgs

        args.SetMenuArguments(Me.Name)
        RaiseEvent OnResetRow(sender, args)

    End Sub
    Private Sub mnuScriptingRow_Click(sender As Object, e As EventArgs) Handles mnuScripting.Click
        Dim args As New CustomMenuEventArgs

        args.SetMenuArguments(Me.Name)
        RaiseEvent OnScriptingRow(sender, args)

    End Sub
    Private Sub ctlCustomMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' In Add mode the delete item is hidden. With no parent form, or in any other mode, the
        ' Else branch runs and the reset item is hidden instead.
        If Me.ParentForm IsNot Nothing AndAlso CType(Me.ParentForm, frmCombineTemplateSetup).CurrentTemplateScreenMode = frmCombineTemplateSetup.TemplateModeType.Add Then
            Me.mnuDeleteRow.Visible = False
        Else
            Me.mnuResetRow.Visible = False
        End If

    End Sub
End Class
End Namespace
