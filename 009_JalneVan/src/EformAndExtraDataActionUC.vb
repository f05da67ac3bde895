' Validates an action form that needs a type and two configured terms, and turns the apply-to
' controls on or off as the combo boxes change. DataValidate stops at the first missing input and
' hands its message back through the ByRef argument.
Imports JalneVan.Conditions

Public Class EformAndExtraDataActionUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If Me.cboType.SelectedIndex < 0 Then
            ErrorMessage = "Please Select Type"
            Return False
        End If

        If Me.TermUC_Variable.Term Is Nothing Then
            ErrorMessage = "Please configure Variable Name"
            Return False
        End If

        If Me.TermUC_Value.Term Is Nothing Then
            ErrorMessage = "Please configure Value"
            Return False

        End If

        Return True
    End Function

    Private Sub cboApplyTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboApplyTo.SelectedIndexChanged
        ' Index 0 disables the group, and any other index enables it, including -1 when nothing is
        ' selected.
        If Me.cboApplyTo.SelectedIndex = 0 Then
            Me.grpApplyTo.Enabled = False
        Else
            Me.grpApplyTo.Enabled = True
        End If
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        ' Only the first type enables apply-to. The group then follows the apply-to choice, using
        ' the same rule as the apply-to handler.
        If cboType.SelectedIndex = 0 Then
            Me.cboApplyTo.Enabled = True
            If Me.cboApplyTo.SelectedIndex = 0 Then
                Me.grpApplyTo.Enabled = False
            Else
                Me.grpApplyTo.Enabled = True
            End If

        Else
            Me.cboApplyTo.Enabled = False
            Me.grpApplyTo.Enabled = False

        End If

    End Sub
End Class
