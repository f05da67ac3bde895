' User control for an eform-process routing action that checks the selected process. DataValidate
' requires a selection, fills the project's eform processes if needed, and then walks the process
' steps in StepNumber order. It fails on the first step whose eform is missing or lacks a
' separator or divider the project requires.
Namespace Actions
Public Class EformProcessUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext

    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        Dim ep As JalneVan.EformProcess
        Dim stepNum As Int16

        ' A SelectedIndex of -1 means nothing is selected.
        If cboEformProc.SelectedIndex < 0 Then
            ErrorMessage = My.Resources.Routing_Rules_String68
            Return False
        End If

        'Fill the Eform Processes
        If Context.Project.EformProcesses.Filled = False Then
            Context.Project.EformProcesses.Fill()
        End If
        ep = Context.Project.EformProcesses.FindEformProcess(cboEformProc.SelectedItem.ID)

        'Validate the Steps
        If ep Is Nothing Then
            ' Appends to any text already in ErrorMessage, since it is passed ByRef.
            ErrorMessage = ErrorMessage & My.Resources.Routing_Rules_String108
            Return False
        Else
            ' Refetches the steps for this process and sorts them, so stepNum in the messages
            ' matches step order; the second step after sorting is reported as step 2.
            ep.Steps.Filter.EformProcessID = ep.ID
            ep.Steps.Fill()
            ep.Steps.Sort("StepNumber")
            stepNum = 1
            For Each eps As EformProcessStep In ep.Steps
                Dim e As Eform = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, eps.EformID)
                If e Is Nothing Then
                    ErrorMessage = ErrorMessage & String.Format(My.Resources.Routing_Rules_String109, eps.EformID)
                    Return False

                End If
                ' Separators are checked only when the project both enables and requires them.
                ' Dividers are checked only when required.
                If Context.Project.EnableSeparators AndAlso Context.Project.SeparatorRequired AndAlso String.IsNullOrWhiteSpace(e.Separator) Then
                    ErrorMessage = ErrorMessage & String.Format(My.Resources.Routing_Rules_String110, stepNum)
                    Return False
                End If
                If Context.Project.DividerRequired AndAlso String.IsNullOrWhiteSpace(e.Divider) Then
                    ErrorMessage = ErrorMessage & String.Format(My.Resources.Routing_Rules_String111, stepNum)
                    Return False
                End If
                stepNum += 1
            Next
        End If

        Return True
    End Function

End Class
End Namespace
