Namespace Actions
''' <summary>
''' Cancels the route of the routed item and holds it (StopStep), so nothing routes further.
''' </summary>
Public Class CancelAction
    Inherits Action

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ' The context is checked before anything else because the next line reaches into it for
        ' both the business layer and the routed item.
        ValidateContext(ShortDescription)
        ' The cancel is done by the business layer on the routed item. This action only asks for
        ' it and keeps no state of its own.
        Context.Business.RouteCancel(Context.RoutedItem)
        ' StopStep is returned even though the cancel has already been made.
        Return FBEnumerations.RoutingRuleResult.StopStep
    End Function

    ''' <summary>
    ''' There are no settings, so saving the screen always succeeds and changes nothing.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Return New CancelActionUC
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_Cancel
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Cancels the route of the routed item."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Cancel Route"
        End Get
    End Property
End Class
End Namespace
