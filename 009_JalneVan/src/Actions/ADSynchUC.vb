' Checks that the Active Directory path and the domain list have been entered before the settings
' are accepted. While either text box has focus, a shared description label shows help text for
' it, and the label is cleared when focus leaves.
Namespace Actions
Public Class ADSynchUC
    Implements IDataValidatingUserConrol


    ''' <summary>
    ''' The path is checked before the domains, so only the first empty field is reported. That
    ''' field also gets focus, and the caller receives False with the message.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If String.IsNullOrWhiteSpace(Me.tbADPath.Text) Then
            ErrorMessage = "Please enter Active Directory Path."
            Me.tbADPath.Focus()
            Return False
        End If

        If String.IsNullOrWhiteSpace(Me.tbDomains.Text) Then
            ErrorMessage = "Please enter at least one Domain."
            Me.tbDomains.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub tbADPath_GotFocus(sender As Object, e As EventArgs) Handles tbADPath.GotFocus
        Me.lblADPathDesc.Text = My.Resources.Resources.Automation_ActiveDirSync_ADPathText
    End Sub

    ''' <summary>
    ''' Both boxes write to the same label, so only the focused box's help is shown.
    ''' </summary>
    Private Sub tbDomains_GotFocus(sender As Object, e As EventArgs) Handles tbDomains.GotFocus
        Me.lblADPathDesc.Text = My.Resources.Resources.Automation_ActiveDirSync_ADDomainsText
    End Sub

    Private Sub tbDomains_LostFocus(sender As Object, e As EventArgs) Handles tbDomains.LostFocus
        Me.lblADPathDesc.Text = String.Empty
    End Sub

    Private Sub tbADPath_LostFocus(sender As Object, e As EventArgs) Handles tbADPath.LostFocus
        Me.lblADPathDesc.Text = String.Empty
    End Sub

End Class
End Namespace
