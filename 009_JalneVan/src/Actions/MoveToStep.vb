Namespace Actions
''' <summary>
''' Sends the routed item to the step with ToStepNumber. The routing loop reads GoToStepNumber, and
''' the "StopStep" dictionary flag makes it route to that step instead of the natural next one.
''' ID is the designer connection the move was compiled from.
''' </summary>
Public Class MoveToStep
    Inherits Action

    Private m_ToStepNumber As Integer
    Public Property ToStepNumber() As Integer
        Get
            Return m_ToStepNumber
        End Get
        Set(ByVal value As Integer)
            m_ToStepNumber = value
        End Set
    End Property

    Private m_ID As Guid
    Public Property ID() As Guid
        Get
            Return m_ID
        End Get
        Set(ByVal value As Guid)
            m_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Later rules of the step are not run once the move is set.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        Context.GoToStepNumber = m_ToStepNumber
        If Context.Dictionary IsNot Nothing Then Context.Dictionary("StopStep") = 1
        Return FBEnumerations.RoutingRuleResult.StopRules
    End Function

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        m_ToStepNumber = CType(UC, RouteStepActionUC).StepNumber
        Return True
    End Function

    ''' <summary>
    ''' The process designer sets the step from its connections; the rule editors pick it here.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim ctl As New RouteStepActionUC
        ctl.lblDescription.Text = LongDescription
        ctl.ShowSteps(Context.Route, m_ToStepNumber, Nothing)
        Return ctl
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_MoveToStep
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Moves the routed item to the given step."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Move To Step"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("{0} {1}", ShortDescription, m_ToStepNumber)
    End Function
End Class
End Namespace
