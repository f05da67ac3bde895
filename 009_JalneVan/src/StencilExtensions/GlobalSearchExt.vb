' Compiles a global search stencil on a workflow diagram into one routing rule, and limits the
' stencil to one outgoing connection in the designer. The configured search action is stored as a
' serialized Rule in the stencil's RuleData. The properties dialog writes that Rule and the
' compiler reads it back. Build_ChildConnection records each child connection in _Children and
' _ChildRS, and Finalize checks those fields, so it must run after every child has been built. The
' finished rule runs the search, may schedule an event taken from the start stencil, and then
' moves to the child step.
Imports DiagramDesigner
Imports System.ComponentModel
Imports JalneVan.Conditions
Imports JalneVan.Actions

Namespace StencilExtensions

    <CLSCompliantAttribute(False)> _
    Public Class GlobalSearchExt
        Inherits ARRStencil_ExtensionClass

        ''' <summary>
        ''' The stencil whose RuleData and TitleText this extension reads and writes; it is set by
        ''' the constructor or the property.
        ''' </summary>
        Private m_GlobalSearchStencil As DiagramDesigner.GlobalSearch

        ''' <summary>
        ''' Counts calls to Compiler_Build_RouteStep_ChildConnection; it starts at 0, is only ever
        ''' incremented, and Finalize requires it to equal 1.
        ''' </summary>
        Private _Children As Integer = 0
        ''' <summary>
        ''' Route step of the most recent child passed to Build; Finalize uses its StepNumber as the
        ''' target of the move action.
        ''' </summary>
        Private _ChildRS As RouteStep = Nothing

        Public Property GlobalSearchStencil() As DiagramDesigner.GlobalSearch
            Get
                Return m_GlobalSearchStencil
            End Get
            Set(ByVal value As DiagramDesigner.GlobalSearch)
                m_GlobalSearchStencil = value
            End Set
        End Property

        Public Sub New(ByVal GlobalSearch As DiagramDesigner.GlobalSearch)
            m_GlobalSearchStencil = GlobalSearch
        End Sub

#Region "Compiler Functions"
        ''' <summary>
        ''' Each call adds one to the count and overwrites the stored child, so with two children
        ''' the second one's step is kept, but Finalize rejects the count of 2 anyway.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            'ensure there is only one child
            _Children += 1
            _ChildRS = ChildRS
        End Sub

        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            ' No outgoing link (count 0) and more than one link (count 2 or more) both stop
            ' compilation here.
            If _Children <> 1 Then
                Throw New Exception("Global Search Stencil can have only one out-going connection.")
            End If
            If _ChildRS Is Nothing Then
                Throw New Exception("Global Search Stencil could not find RouteStep for child connection.")
            End If

            ' The branch rule uses AlwaysTrue, so it fires on every entry into the step; its
            ' actions run in Order 1 search, 2 schedule event, 3 move.
            Dim rlBranch As New Rule
            Dim aTrue As New JalneVan.Conditions.AlwaysTrue
            aTrue.Order = 1
            rlBranch.Conditions.Add(aTrue)

            'Get configured GlobalSearch action
            Dim aGSA As JalneVan.Actions.GlobalSearch = Nothing
            Dim configRule As New Rule

            ' Loads the same way as the properties dialog: the serialized Rule's first action must
            ' be a GlobalSearch. An empty RuleData, a Rule with no actions or a different first
            ' action all leave aGSA Nothing and end in the "not configured" exception.
            If Not String.IsNullOrEmpty(m_GlobalSearchStencil.RuleData) Then
                ' configRule is created first only to supply the target type to the deserializer.
                configRule = DirectCast(FBFunctions.DeserializeFromString(m_GlobalSearchStencil.RuleData, configRule.GetType), Rule)
                If configRule IsNot Nothing AndAlso configRule.Actions.Count > 0 AndAlso TypeOf configRule.Actions(0) Is JalneVan.Actions.GlobalSearch Then
                    aGSA = CType(configRule.Actions(0), JalneVan.Actions.GlobalSearch)
                End If
            End If
            If aGSA Is Nothing Then
                Throw New Exception("Global Search Stencil has not been configured.")
            End If

            aGSA.Order = 1
            rlBranch.Actions.Add(aGSA)

            Dim aSetEvent As New SetAutomationEvent
            Dim aMoveToStep As New JalneVan.Actions.MoveToStep

            Try
                ' Walks from the stencil up to its designer item and canvas, then picks the first
                ' item on the canvas whose content is a StartStencil.
                Dim myDI As DesignerItem = DirectCast(m_GlobalSearchStencil.Parent, DesignerItem)
                Dim dc As DesignerCanvas = DirectCast(myDI.Parent, DesignerCanvas)
                ' First throws when the canvas holds no start stencil, and a failed cast above
                ' throws too; either way control goes to the Catch, and the rule is built with
                ' only the search and move actions.
                Dim diStart As DesignerItem = dc.Children.OfType(Of DesignerItem)().Where(Function(x) TypeOf x.Content Is StartStencil).First
                If diStart IsNot Nothing Then
                    Dim start As StartStencil = CType(diStart.Content, StartStencil)
                    aSetEvent.Order = 2
                    ' Schedule, server group and priority are copied from the start stencil, and
                    ' the event is set to trigger after the start date.
                    aSetEvent.ScheduleInfo = start.iCalendar
                    aSetEvent.ServerGroupID = start.ServerGroupID
                    aSetEvent.Priority = start.Priority
                    aSetEvent.Tense = Reminder.TenseTrigger.After
                    aSetEvent.Trigger = Reminder.DateTrigger.StartDate
                    rlBranch.Actions.Add(aSetEvent)
                End If

            Catch ex As Exception
                'Do nothing, There was an error setting the schedule which could probably 
                'be thrown if the user forgets to add a start stencil.  We'll just not
                'add the SetEvent action in this case
            End Try

            aMoveToStep.Order = 3
            ' The move target is the single child's step, recorded during Build.
            aMoveToStep.ToStepNumber = _ChildRS.StepNumber
            rlBranch.Actions.Add(aMoveToStep)

            ' With And evaluation over the single AlwaysTrue condition, the rule still passes
            ' every time.
            rlBranch.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            rlBranch.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            rlBranch.Order = 2
            rlBranch.Name = "Global Search Rule"
            Rules.Add(rlBranch)
        End Sub

        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' The step name comes from the stencil title, falling back to "Global Search" when the
        ''' title is null or empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim returnRS As New RouteStep
            returnRS.Name = m_GlobalSearchStencil.TitleText
            If String.IsNullOrEmpty(returnRS.Name) Then
                returnRS.Name = "Global Search"
            End If

            Return returnRS
        End Function
#End Region

        ''' <summary>
        ''' Counts connections on the canvas whose source belongs to this item; if any already
        ''' exists, the new link is refused with a message and e.Cancel. This matches the
        ''' single-child check in Finalize.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, ByVal e As System.ComponentModel.CancelEventArgs)
            Dim _ThisDesignerItem As DesignerItem = conn.Source.ParentDesignerItem
            If _ThisDesignerItem IsNot Nothing Then
                Dim cOutLines As Integer = 0
                Dim myDesignerCanvas As DesignerCanvas = CType(_ThisDesignerItem.Parent, DesignerCanvas)
                cOutLines = (From a As Connection In myDesignerCanvas.Children.OfType(Of Connection)() Where Object.ReferenceEquals(a.Source.ParentDesignerItem, _ThisDesignerItem)).Count

                If cOutLines > 0 Then
                    MessageBox.Show("Global Search Stencil can have only one out-going connection.")
                    e.Cancel = True
                End If
            End If
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
            'do nothing, no properties for a Global Search
        End Sub

        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
            ' Every newly added stencil gets the default title, which Compiler_Restore_RouteStep
            ' then uses as the step name.
            m_GlobalSearchStencil.TitleText = "Global Search"
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
            'do nothing, allow it to delete.  Might need to restrict in the future
        End Sub

        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)

            'if there is a global search action already configured and serialized, 
            'continue editing that one, otherwise create a new one
            Dim gs As JalneVan.Actions.GlobalSearch = Nothing
            Dim configRule As New Rule

            If Not String.IsNullOrEmpty(m_GlobalSearchStencil.RuleData) Then
                configRule = DirectCast(FBFunctions.DeserializeFromString(m_GlobalSearchStencil.RuleData, configRule.GetType), Rule)
                If configRule IsNot Nothing AndAlso configRule.Actions.Count > 0 AndAlso TypeOf configRule.Actions(0) Is JalneVan.Actions.GlobalSearch Then
                    gs = CType(configRule.Actions(0), JalneVan.Actions.GlobalSearch)
                End If
            End If
            If gs Is Nothing Then
                gs = New JalneVan.Actions.GlobalSearch
                configRule.Actions.Add(gs)
            End If
            ' The action is given the extension's Context before it builds its configuration
            ' screen.
            gs.Context = Context
            Dim propertiesControl As UserControl = gs.ConfigScreen()
            Dim PropertiesScreen As Form = FBFunctions.GetEditForm(propertiesControl, gs.ShortDescription)
            PropertiesScreen.Icon = FBFunctions.CreateIcon(gs.Image16x16)

            ' Only OK saves. ConfigSave copies the control's values into gs, which sits inside
            ' configRule, so serializing configRule stores the updated search. Cancel leaves
            ' RuleData and the dirty flag untouched.
            Dim res As System.Windows.Forms.DialogResult = PropertiesScreen.ShowDialog()
            If res = Windows.Forms.DialogResult.OK Then
                gs.ConfigSave(propertiesControl)
                m_GlobalSearchStencil.RuleData = FBFunctions.SerializeToString(configRule)
                m_GlobalSearchStencil.TitleText = "Global Search"
                ' Marks the item as changed so the diagram records the new configuration as an
                ' edit.
                dItem.IsDirty = True
            Else

            End If
        End Sub

#Region "Import/Export Request"

#End Region

    End Class
End Namespace
