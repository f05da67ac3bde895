Namespace Actions
''' <summary>
''' Sends the routed item back: to ToStepNumber when set, else to the step's RejectToStep when set,
''' else to the step before the current one. On the first step there is nowhere to go back to and
''' routing goes on as normal.
''' </summary>
Public Class RejectAction
    Inherits Action

    ''' <summary>
    ''' Zero means "not set": the step's reject step, or else the previous step, is used instead.
    ''' </summary>
    Public Property ToStepNumber As Integer

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' A non-zero ToStepNumber wins even over the step's RejectToStep.
        Dim toStep As Integer = If(ToStepNumber <> 0, ToStepNumber, CInt(Context.RouteStep.RejectToStep))
        If toStep = 0 Then
            If Context.Route.RouteSteps.Count = 0 Then Context.Route.RouteSteps.Fill()
            For Each rs As RouteStep In Context.Route.RouteSteps
                ' The highest step number below the current one is kept, whatever the collection's
                ' order. For steps 1, 3 and 5 with the current step 5, this picks 3.
                If rs.StepNumber < Context.RouteStep.StepNumber AndAlso rs.StepNumber > toStep Then toStep = rs.StepNumber
            Next
        End If
        ' Still 0 means no step lies below the current one, so nothing is sent back and the later
        ' rules run.
        If toStep = 0 Then Return FBEnumerations.RoutingRuleResult.Normal
        Context.GoToStepNumber = toStep
        ' The flag is what makes the routing loop go to GoToStepNumber instead of the next step.
        If Context.Dictionary IsNot Nothing Then Context.Dictionary("StopStep") = 1
        ' StopRules keeps later rules from changing the target step once the reject is set.
        Return FBEnumerations.RoutingRuleResult.StopRules
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' The default entry of the screen gives 0, which stores "not set". The steps are then
        ' chosen again each time Execute runs.
        ToStepNumber = CType(UC, RouteStepActionUC).StepNumber
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New RouteStepActionUC
        ctl.lblDescription.Text = LongDescription
        ' The default text appears first in the list. It is selected when ToStepNumber matches no
        ' step, including 0.
        ctl.ShowSteps(Context.Route, ToStepNumber, "(the step's reject step, else the previous step)")
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_RejectAction
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Sends the routed item back to the reject step or the previous step."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Reject"
        End Get
    End Property
End Class
End Namespace
