' Connects a Renditions stencil to the diagram designer and to route compilation. During
' compilation, Compiler_Intialize_RouteStep resets the per-step state,
' Compiler_Build_RouteStep_ChildConnection is called for each outgoing connection, and
' Compiler_Finalize_RouteStep checks that there was exactly one child before emitting a single
' rule. Those three calls share the child fields, so initialize must run before build and finalize
' for each step. In the designer, it refuses a second outgoing connection and seeds new items with
' a title and a serialized rule.
Imports DiagramDesigner
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Forms

Namespace StencilExtensions
<CLSCompliant(False)> _
Public Class RenditionsExt
    Inherits ARRStencil_ExtensionClass

    Private m_RenditionsStencil As Renditions


    Public Property RenditionsStencil() As Renditions
        Get
            Return m_RenditionsStencil
        End Get
        Set(value As Renditions)
            m_RenditionsStencil = value
        End Set
    End Property


    Sub New(Renditions As Renditions)
        m_RenditionsStencil = Renditions
    End Sub

#Region "Compiler"

    ''' <summary>
    ''' Counts the outgoing connections seen since the last initialize; finalize accepts only a
    ''' count of exactly one.
    ''' </summary>
    Private _Children As Integer = 0
    ''' <summary>
    ''' Holds the most recently reported child step; its StepNumber becomes the move target in
    ''' finalize.
    ''' </summary>
    Private _ChildRS As RouteStep = Nothing

    Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
        _Children += 1
        _ChildRS = ChildRS
    End Sub

    Public Overrides Sub Compiler_Finalize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))
        ' Both zero and several connections fail here, for example two build calls leave the count
        ' at 2.
        If _Children <> 1 Then
            Throw New Exception("Renditions Stencil can have only one out-going connection.")
        End If

        If _ChildRS Is Nothing Then
            Throw New Exception("Renditions Stencil could not find RouteStep for child connection.")
        End If

        Dim mRule As New Rule


        Dim cT As New Conditions.AlwaysTrue
        cT.Order = 1
        mRule.Conditions.Add(cT)

        Dim mAction__1 As New Actions.RenditionAction
        If mAction__1 Is Nothing Then
            Throw New Exception("Renditions Stencil has not been configured.")
        Else
            mAction__1.Order = 1
            mRule.Actions.Add(mAction__1)
        End If

        'add event
        Dim mAction__2 As New Actions.SetAutomationEvent
        ' Finds the first item on the same canvas whose content is a StartStencil and copies its
        ' schedule, server group and priority into an event action with order 2. Any failure is
        ' swallowed, including First throwing when no StartStencil exists, and the rule is then
        ' built without the event action.
        Try
            Dim mngr As DesignerItem = CType(m_RenditionsStencil.Parent, DesignerItem)
            Dim mngrds As DesignerCanvas = CType(mngr.Parent, DesignerCanvas)
            Dim mngrSrc As DesignerItem = Nothing
            Dim mngrStencil As StartStencil = Nothing
            'add Event Action
            mngrSrc = (From x As DesignerItem In mngrds.Children.OfType(Of DesignerItem)() Where TypeOf x.Content Is StartStencil).First
            If mngrSrc IsNot Nothing Then
                mngrStencil = mngrSrc.Content
                mAction__2.Order = 2
                mAction__2.ScheduleInfo = mngrStencil.iCalendar
                mAction__2.ServerGroupID = mngrStencil.ServerGroupID
                mAction__2.Priority = mngrStencil.Priority
                mAction__2.Tense = Reminder.TenseTrigger.After
                mAction__2.Trigger = Reminder.DateTrigger.StartDate
                mRule.Actions.Add(mAction__2)
            End If

        Catch ex As Exception
            'do nothing
        End Try


        ' Order 3 runs after the rendition and event actions and moves the item to the single
        ' child's step.
        Dim mAction__3 As New Actions.MoveToStep
        mAction__3.Order = 3
        mAction__3.ToStepNumber = _ChildRS.StepNumber

        mRule.Actions.Add(mAction__3)

        ' With And evaluation and only the AlwaysTrue condition, the actions run every time the
        ' step is entered.
        mRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
        mRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
        mRule.Order = 2
        mRule.Name = "Renditions Rule"

        Rules.Add(mRule)

    End Sub

    Public Overrides Sub Compiler_Intialize_RouteStep(RS As RouteStep, Rules As System.Collections.Generic.List(Of Rule))
        ' Clears state left over from the previous step, so counts do not accumulate across steps.
        _Children = 0
        _ChildRS = Nothing
        RS.UserID = -999
    End Sub

    ''' <summary>
    ''' Uses the stencil title as the step name. VB string equality treats Nothing and an empty
    ''' string alike, so both fall back to "Renditions".
    ''' </summary>
    Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
        Dim sRS As New RouteStep
        sRS.Name = m_RenditionsStencil.TitleText
        If sRS.Name = vbNullString Then
            sRS.Name = "Renditions"
        End If
        Return sRS
    End Function

#End Region

#Region "designer"

    Public Overrides Sub ConnectionAddBeforeRequest(conn As Connection, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim mSrc As DesignerItem = Nothing
        mSrc = conn.Source.ParentDesignerItem
        If mSrc IsNot Nothing Then
            Dim count As Integer = 0
            Dim dCanvas As DesignerCanvas = CType(mSrc.Parent, DesignerCanvas)
            ' Counts connections on the canvas whose source belongs to this same item. Any
            ' existing one cancels the new connection, so an item keeps at most one outgoing
            ' connection.
            count = (From x As Connection In (From c As Connection In dCanvas.Children.OfType(Of Connection)() Where c.Source.ParentDesignerItem Is mSrc)).Count
            If count > 0 Then
                MessageBox.Show("Renditions Stencil can have only one out-going connection.")
                e.Cancel = True
            End If
        End If
    End Sub
    Public Overrides Sub ConnectionPropertiesRequest(conn As Connection)
        'do nothing
    End Sub

    ''' <summary>
    ''' A newly added item gets the default title and RuleData holding a serialized rule with one
    ''' RenditionAction, and it is flagged dirty.
    ''' </summary>
    Public Overrides Sub DesignerItemAddRequest(dItem As DesignerItem, e As DesignerItemEventArgs)
        m_RenditionsStencil.TitleText = "Renditions"
        Dim eAction As New Actions.RenditionAction
        Dim mRule As New Rule
        mRule.Actions.Add(eAction)
        m_RenditionsStencil.RuleData = FBFunctions.SerializeToString(mRule)
        dItem.IsDirty = True

    End Sub

    Public Overrides Sub DesignerItemDeleteRequest(dItem As DesignerItem, e As System.ComponentModel.CancelEventArgs)

    End Sub
    Public Overrides Sub DesignerItemPropertiesRequest(dItem As DesignerItem)

    End Sub

#End Region

End Class
End Namespace
