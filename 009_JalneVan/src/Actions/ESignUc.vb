' Validates the settings of an electronic signature action and keeps the signing check interval
' from dropping below five minutes. DataValidate runs its checks in a fixed order, stops at the
' first failure and passes that message back through its ByRef argument. The wait option enables
' the interval panel, and any interval change below five minutes is reset to exactly five minutes.
Namespace Actions
Friend Class ESignUc
    Implements IDataValidatingUserConrol

    Public Property ListOfRoles As List(Of JalneVan.Conditions.ESignRolePair)
    Public Property ListOfHelloSignRoles As List(Of Conditions.ESignHelloSignRolePair)

    Public Function DataValidate(ByRef errorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' With the tab control hidden, every later check is skipped and validation succeeds.
        If tabControl1.Visible = False Then
            'do nothing here since rest will not apply as there
            'are no tab controls visible
            Return True
        End If

        If String.IsNullOrEmpty(tbDescription.Text) Then
            errorMessage = "Please enter a name for this action in the description field."
            Return False
        End If
        If cbSelectTemplate.SelectedItem Is Nothing Then
            errorMessage = "Please select a DocuSign or HelloSign template."
            Return False
        End If
        ' The interval is checked only when waiting on the step, so zero days, hours and minutes
        ' fails only in that mode.
        If Me.rbWaitOnStep.Checked Then ' Means there is business logic to perform         
            If Me.nudDays.Value <= 0 AndAlso Me.nudHours.Value <= 0 AndAlso Me.nudMinutes.Value <= 0 Then
                errorMessage = "Please set a signing check interval greater than zero if waiting for all signatures to complete."
                Return False
            End If
        End If
        If cbEmailFrom.SelectedItem Is Nothing Then
            errorMessage = "Please select an email address to send from."
            Return False
        End If
        If termUCSubject.Term Is Nothing Then
            errorMessage = "Please set a subject."
            Return False
        End If
        ' These are the backing fields of the two list properties, so validation sees whatever
        ' lists were assigned to them, and at least one list must have entries.
        If _listOfRoles.Count = 0 And _listOfHelloSignRoles.Count = 0 Then
            errorMessage = "Please configure the signature roles for this template."
            Return False
        End If
        ' Each role needs an email term, and the message names the first role found without one.
        If _listOfRoles.Count > 0 Then
            For Each role As Conditions.ESignRolePair In _listOfRoles
                If role.EmailTerm Is Nothing Then
                    errorMessage = "The role '" & role.Role.roleName & "' is not configured." & Environment.NewLine & "Please configure all roles for this template."
                    Return False
                End If
            Next
        End If
        If _listOfHelloSignRoles.Count > 0 Then
            For Each role As Conditions.ESignHelloSignRolePair In _listOfHelloSignRoles
                If role.EmailTerm Is Nothing Then
                    errorMessage = "The role '" & role.HelloSignRole.Name & "' is not configured." & Environment.NewLine & "Please configure all roles for this template."
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    Private Sub rbWaitOnStep_CheckedChanged(sender As Object, e As EventArgs) Handles rbWaitOnStep.CheckedChanged
        'enable the perform check control based on which radio button is selected
        pnlPerformCheck.Enabled = rbWaitOnStep.Checked
    End Sub

    Private Sub signatureCheckInterval_ValueChanged(sender As Object, e As EventArgs) Handles nudDays.ValueChanged, nudHours.ValueChanged, nudMinutes.ValueChanged
        'make sure the value is not less than 5 minutes or allow the user to continue
        Dim timeSpan As New TimeSpan(Convert.ToInt32(Me.nudDays.Value), Convert.ToInt32(Me.nudHours.Value), Convert.ToInt32(Me.nudMinutes.Value), 0)
        Dim fiveMinutesSpan As New TimeSpan(0, 5, 0)
        If timeSpan < fiveMinutesSpan Then
            MessageBox.Show(My.Resources.Routing_Rules_String105, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.nudDays.Value = 0
            Me.nudHours.Value = 0
            ' Setting minutes to 5 raises this handler again, and that pass finds five minutes and
            ' changes nothing.
            Me.nudMinutes.Value = 5
        End If
    End Sub
End Class
End Namespace
