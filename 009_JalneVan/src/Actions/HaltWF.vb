Namespace Actions
''' <summary>
''' Holds the routed item at its step: StopStep ends the rules and the routing of this pass. Left in
''' the rules run on leaving a step, the "StopStep" flag and the step's own number make the process
''' loop (RouteController) route the item back to that step instead of on.
''' </summary>
Public Class HaltWF
    Inherits Action

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        If Context.ExecutingRule?.CurrentRunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly AndAlso Context.Dictionary IsNot Nothing Then
            Context.GoToStepNumber = CInt(Context.RouteStep.StepNumber)
            Context.Dictionary("StopStep") = 1
        End If
        Return FBEnumerations.RoutingRuleResult.StopStep
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New NoSettingsActionUC
        uc.lblDescription.Text = LongDescription
        Return uc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_HaltWF
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Halts the workflow: the item stays at its current step."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Halt Workflow"
        End Get
    End Property
End Class
End Namespace
