Namespace Actions
''' <summary>
''' Ends the rules of the step: no later action or rule runs, and routing goes on as normal.
''' </summary>
Public Class StopRules
    Inherits Action

    ''' <summary>
    ''' Execute only returns StopRules and has no side effects. It does not call ValidateContext, so
    ''' it works even without a context.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Return FBEnumerations.RoutingRuleResult.StopRules
    End Function

    ''' <summary>
    ''' There are no settings to store, so saving always succeeds.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ' The shared no-settings screen shows only LongDescription.
        Dim uc As New NoSettingsActionUC
        uc.lblDescription.Text = LongDescription
        Return uc
    End Function

    ''' <summary>
    ''' With no settings, validation always passes.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_StopRules
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Stops processing the remaining rules of this step."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Stop Rules"
        End Get
    End Property
End Class
End Namespace
