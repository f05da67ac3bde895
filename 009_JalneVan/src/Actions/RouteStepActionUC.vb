Namespace Actions
''' <summary>
''' Screen of the actions that send the routed item to a step of its route (Move To Step, Reject).
''' </summary>
Public Class RouteStepActionUC
    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Lists the steps of the route, after defaultText when one is given (the action's own choice of
    ''' step, kept as 0), and selects the step numbered stepNumber, else defaultText.
    ''' </summary>
    Friend Sub ShowSteps(ByVal route As Route, ByVal stepNumber As Integer, ByVal defaultText As String)
        If defaultText IsNot Nothing Then cboRouteSteps.Items.Add(defaultText)
        If route.RouteSteps.Count = 0 Then route.RouteSteps.Fill()
        For Each rs As RouteStep In route.RouteSteps
            cboRouteSteps.Items.Add(rs)
            If rs.StepNumber = stepNumber Then cboRouteSteps.SelectedItem = rs
        Next
        If cboRouteSteps.SelectedIndex < 0 AndAlso defaultText IsNot Nothing Then cboRouteSteps.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The number of the chosen step; 0 for the default choice.
    ''' </summary>
    Friend ReadOnly Property StepNumber As Integer
        Get
            Return If(TypeOf cboRouteSteps.SelectedItem Is RouteStep, CInt(CType(cboRouteSteps.SelectedItem, RouteStep).StepNumber), 0)
        End Get
    End Property

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        If cboRouteSteps.SelectedIndex < 0 Then
            ErrorMessage = "Please select a step."
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
