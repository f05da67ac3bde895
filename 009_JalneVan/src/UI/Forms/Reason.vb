' Dialog for editing a reason: it takes its caption from a resource, focuses the name box on load,
' and checks the name before passing the save to the base form. It returns OK on success and
' Cancel when the check or the save fails.
Namespace UI.Forms
Public Class Reason

    Public Overrides Function FBObjectUpdate() As System.Windows.Forms.DialogResult
        ' Only a non-empty name made entirely of whitespace is rejected, so "   " is refused while
        ' an empty name passes to the save.
        If (Me.ReasonName.Text.Length > 0 AndAlso Me.ReasonName.Text.Trim.Length = 0) Then
            Me.HandleError(CType(Me.ReasonName, Control), "Reason Name Cannot be Spaces Only")
            Me.ReasonName.Focus()
            Return Windows.Forms.DialogResult.Cancel
        End If
        ' Clears any marker left by an earlier failed attempt.
        ErrorProvider1.SetError(ReasonName, String.Empty)

        Try
            ' A save failure is reported and Cancel is returned, so the caller can tell it
            ' apart from success.
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Reason_String1)
            Return Windows.Forms.DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function

    Private Sub Reason_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = ReasonName
        ' Places the caret after the existing text instead of selecting it.
        Me.ReasonName.Select(Me.ReasonName.TextLength, Me.ReasonName.TextLength)
    End Sub

    Protected Overrides Sub InitData()
        Me.m_CaptionTitle = My.Resources.Reason_String1
    End Sub

    Protected Overrides Sub GetProperties()
        MyBase.GetProperties()

    End Sub
End Class
End Namespace
