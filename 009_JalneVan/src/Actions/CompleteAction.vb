Namespace Actions
''' <summary>
''' Completes the route: the item moves to the last step of the route, where the routing loop marks
''' it done. The comment, when given, is put on the routed item.
''' </summary>
Public Class CompleteAction
    Inherits Action

    ''' <summary>
    ''' This holds the text that Execute puts on the routed item. Nothing or an empty string means
    ''' the item's comment is left as it is.
    ''' </summary>
    Private m_Comment As String
    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal value As String)
            m_Comment = value
        End Set
    End Property

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' The steps are loaded lazily. An empty collection is taken to mean "not yet filled" and
        ' is loaded before the highest step number is looked for.
        If Context.Route.RouteSteps.Count = 0 Then Context.Route.RouteSteps.Fill()
        ' The last step is the one with the highest step number, not the last one in collection
        ' order. For steps 1, 2 and 4 this gives 4. If the route still has no steps after Fill,
        ' Max throws on the empty sequence, so the route needs at least one step.
        Dim lastStep As Long = Context.Route.RouteSteps.OfType(Of RouteStep).Max(Function(s) s.StepNumber)
        ' The comment is only written when it is non-empty and there is a routed item. An empty
        ' setting never clears a comment the item already has.
        If Not String.IsNullOrEmpty(m_Comment) AndAlso Context.RoutedItem IsNot Nothing Then Context.RoutedItem.Comment = m_Comment
        Context.GoToStepNumber = CInt(lastStep)
        ' The "StopStep" flag is what makes the routing loop follow GoToStepNumber instead of the
        ' next step. Without a dictionary, only the step number is set.
        If Context.Dictionary IsNot Nothing Then Context.Dictionary("StopStep") = 1
        ' StopRules keeps later rules of this step from overriding the move to the last step.
        Return FBEnumerations.RoutingRuleResult.StopRules
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Any other control type is ignored and the previous comment is kept. The method still
        ' reports success.
        If TypeOf UC Is CompleteActionUC Then m_Comment = CType(UC, CompleteActionUC).txtComment.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim uc As New CompleteActionUC
        uc.txtComment.Text = m_Comment
        Return uc
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_CompleteAction
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Completes the route of the routed item."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Complete Route"
        End Get
    End Property
End Class
End Namespace
