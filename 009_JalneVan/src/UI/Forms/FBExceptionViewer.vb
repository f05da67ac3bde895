' Displays one error entry; its close button closes the hosting form.
Imports System.Windows.Forms

Namespace UI.Forms
Public Class FBExceptionViewer

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        CType(Me.Parent, Form).Close()
    End Sub
End Class
End Namespace
