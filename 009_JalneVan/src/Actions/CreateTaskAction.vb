Imports JalneVan.Conditions
Imports JalneVan.Business

Namespace Actions
Public Class CreateTaskAction
    Inherits Action

    Private m_toStep As Long
    Public Property ToStep() As Long
        Get
            Return m_toStep
        End Get
        Set(ByVal Value As Long)
            m_toStep = Value
        End Set
    End Property

    Private m_Caption As String
    Public Property Caption() As String
        Get
            Return m_Caption
        End Get
        Set(ByVal Value As String)
            m_Caption = Value
        End Set
    End Property

    Private m_IconNumber As Integer
    Public Property IconNumber() As Integer
        Get
            Return m_IconNumber
        End Get

        Set(ByVal Value As Integer)
            m_IconNumber = Value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim UC As New CreateTaskActionUC()
        Return UC
    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(Me.ShortDescription)
        ' Tasks belong to a step, so running with no step in context fails with a message built
        ' from resources.
        If Context.RouteStep Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 + "-" + Me.ShortDescription + ": " + My.Resources.Routing_Rules_String18)
        End If

        ' Fill loads the stored tasks before the duplicate check. For example, with ToStep 5, a
        ' second run finds a task with AutoNum 5 and adds nothing, so one step never gets two
        ' tasks for the same target.
        Context.RouteStep.RouteStepTasks.Fill()
        For Each RouteStepTask As RouteStepTask In Context.RouteStep.RouteStepTasks
            If RouteStepTask.AutoNum = m_toStep Then
                Return FBEnumerations.RoutingRuleResult.Normal
            End If
        Next
        Dim task As RouteStepTask
        task = Context.RouteStep.RouteStepTasks.AddNew
        ' The task has no button action, and its Move workflow action takes AutoNum as the target
        ' step number.
        task.ActionType = FBEnumerations.RouteStepTaskButtonAction.None
        task.AutoStep = FBEnumerations.RouteStepTaskWorkflowAction.Move
        task.AutoNum = m_toStep
        task.Caption = m_Caption
        task.Name = m_Caption
        task.IconNumber = m_IconNumber
        task.TaskOrder = 1 'Set to 1 as this is the only task for this step
        Context.Business.SaveObjectItem(task)

        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Long description for Task Action"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Short description for Task Action"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function
End Class
End Namespace
