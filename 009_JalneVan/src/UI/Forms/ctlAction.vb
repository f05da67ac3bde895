' A control that relays its three button clicks to the hosting form as public events, leaving save
' and test logic to whoever handles them.
Namespace UI.Forms
Public Class ctlAction
    Public Event OnSaveClick(sender As Object, e As EventArgs)
    Public Event OnSaveAndCloseClick(sender As Object, e As EventArgs)
    Public Event OnTestIndexFieldSetup(sender As Object, e As EventArgs)

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The clicked button, not this control, is passed on as sender.
        RaiseEvent OnSaveClick(sender, e)
    End Sub

    Private Sub btnSaveAndClose_Click(sender As Object, e As EventArgs) Handles btnSaveAndClose.Click
        RaiseEvent OnSaveAndCloseClick(sender, e)
    End Sub

    Private Sub btnTestIndexFieldSetup_Click(sender As Object, e As EventArgs) Handles btnTestIndexFieldSetup.Click
        RaiseEvent OnTestIndexFieldSetup(sender, e)
    End Sub
End Class
End Namespace
