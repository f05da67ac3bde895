' Connects an ActiveDirectorySync diagram stencil to the route designer and to the route compiler.
' While the user edits, ConnectionAddBeforeRequest allows the stencil only one outgoing
' connection. DesignerItemPropertiesRequest lets the user configure an ADSynchAction and stores
' it, inside a serialized Rule, in the stencil's RuleData. At compile time the child-connection
' callback must run before Compiler_Finalize_RouteStep, because it records the child step that
' Finalize uses as its target. Finalize reads the action back from RuleData and emits one rule
' that runs the sync and then moves to that child step.
Imports DiagramDesigner
Imports JalneVan.Conditions
Imports JalneVan.Actions
Imports System.ComponentModel
Imports JalneVan.FBFunctions

Namespace StencilExtensions

    Class ActiveDirectoryExt
        Inherits ARRStencil_ExtensionClass


        ''' <summary>
        ''' Stencil whose TitleText and RuleData this extension reads and writes; it is set by the
        ''' constructor or through the property.
        ''' </summary>
        Private m_ActiveDirectoryStencil As ActiveDirectorySync
        Public Property ActiveDirectoryStencil() As ActiveDirectorySync
            Get
                Return m_ActiveDirectoryStencil
            End Get
            Set(value As ActiveDirectorySync)
                m_ActiveDirectoryStencil = value
            End Set
        End Property

        ''' <summary>
        ''' Overwrites the stencil's title with "AD Sync" every time the extension is built,
        ''' whatever title the stencil held before.
        ''' </summary>
        Public Sub New(ActiveDirectory As ActiveDirectorySync)
            m_ActiveDirectoryStencil = ActiveDirectory
            CType(m_ActiveDirectoryStencil, DiagramDesigner.ProcessStep).TitleText = "AD Sync"
        End Sub


        ''' <summary>
        ''' These hold the number of child connections the compiler reported and the last child step
        ''' it passed in. Finalize depends on both, so they must be filled before it runs. Nothing
        ''' here resets them, so they keep their values across calls on the same instance.
        ''' </summary>
        Dim _Children As Int32 = 0
        Dim _ChildRS As RouteStep = Nothing
        ''' <summary>
        ''' Only records the child. No rule is emitted here because Finalize builds the single rule
        ''' once the child's step number is known. If there are several children, the last one
        ''' passed in is the one kept.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As DiagramDesigner.Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            _ChildRS = ChildRS
            Return
        End Sub

        ''' <summary>
        ''' Builds the step's only rule: an AlwaysTrue condition, the configured sync action at
        ''' order 1 and a move to the recorded child at order 2. When the step is entered, the sync
        ''' runs first and the item then moves on. It throws when no child was recorded or when
        ''' RuleData holds no ADSynchAction.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            'assumes that we've gone through the Child node already (i.e. Only drop a new rule at end of this method)

            If _Children = 0 Then
                Throw New Exception("Active Directory Sync Stencil must have one out-going connection.")
            End If

            Dim rule As New Rule
            Dim cond As New AlwaysTrue
            cond.Order = 1
            rule.Conditions.Add(cond)

            Dim act As ADSynchAction = Nothing
            Dim r = New Rule
            ' RuleData holds a serialized Rule whose first action is the configured ADSynchAction.
            ' An empty string, a null result, a rule with no actions or a first action of another
            ' type all leave act as Nothing.
            If Not String.IsNullOrEmpty(Me.m_ActiveDirectoryStencil.RuleData) Then
                r = DirectCast(FBFunctions.DeserializeFromString(Me.m_ActiveDirectoryStencil.RuleData, r.GetType()), Rule)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 Then
                    If TypeOf r.Actions(0) Is ADSynchAction Then
                        act = DirectCast(r.Actions(0), ADSynchAction)
                    End If
                End If
            End If

            If act Is Nothing Then
                Throw New Exception("Active Directory Sync Stencil has not been configured.")
            End If

            ' Order is forced to 1 whatever the stored action carried, which keeps the sync ahead
            ' of the move action at order 2.
            act.Order = 1

            rule.Actions.Add(act)

            'add the a move step action
            Dim moveAction As New MoveToStep
            moveAction.ToStepNumber = _ChildRS.StepNumber
            moveAction.Order = 2
            rule.Actions.Add(moveAction)

            rule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            rule.Order = 1
            rule.Name = "AD Sync Rule"
            Rules.Add(rule)
        End Sub

        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            ' Every step built from this stencil gets the fixed UserID -999, the same value the
            ' other stencil extensions assign.
            RS.UserID = -999
        End Sub
        ''' <summary>
        ''' Creates a fresh RouteStep named after the stencil title, and falls back to "AD Sync"
        ''' when the title is null or empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As New RouteStep
            RS.Name = m_ActiveDirectoryStencil.TitleText
            If String.IsNullOrEmpty(RS.Name) Then
                RS.Name = "AD Sync"
            End If
            Return RS
        End Function

        ''' <summary>
        ''' Counts the connections already on the canvas whose source is the same designer item.
        ''' With one such connection, x = 1, so the message is shown and the new connection is
        ''' cancelled; this keeps the item to at most one outgoing link. A source with no parent
        ''' item skips the check.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(conn As DiagramDesigner.Connection, e As System.ComponentModel.CancelEventArgs)
            Dim di As DiagramDesigner.DesignerItem = Nothing
            di = conn.Source.ParentDesignerItem
            If di IsNot Nothing Then
                Dim x As Integer = 0
                Dim DesignerCanvas As DesignerCanvas = CType(di.Parent, DesignerCanvas)
                x = (From i In DesignerCanvas.Children.OfType(Of DiagramDesigner.Connection)()
                     Where i.Source.ParentDesignerItem Is di).Count
                If x > 0 Then
                    MessageBox.Show("Active Directory Sync Stencil can have only one out-going connection.")
                    e.Cancel = True
                End If
            End If
        End Sub
        Public Overrides Sub ConnectionPropertiesRequest(conn As DiagramDesigner.Connection)
        End Sub

        Public Overrides Sub DesignerItemAddRequest(dItem As DiagramDesigner.DesignerItem, e As DiagramDesigner.DesignerItemEventArgs)
            CType(m_ActiveDirectoryStencil, DiagramDesigner.ProcessStep).TitleText = "AD Sync"
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(dItem As DiagramDesigner.DesignerItem, e As System.ComponentModel.CancelEventArgs)

        End Sub

        ''' <summary>
        ''' The action is first taken from RuleData. It may then be replaced by one found in the
        ''' route's latest published revision, and a new action is created if neither source yields
        ''' one.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(dItem As DiagramDesigner.DesignerItem)
            Dim act As ADSynchAction = Nothing
            Dim r = New Rule
            If Not String.IsNullOrEmpty(Me.m_ActiveDirectoryStencil.RuleData) Then
                r = DirectCast(FBFunctions.DeserializeFromString(Me.m_ActiveDirectoryStencil.RuleData, r.GetType()), Rule)
                If r IsNot Nothing AndAlso r.Actions.Count > 0 Then
                    If TypeOf r.Actions(0) Is ADSynchAction Then
                        act = DirectCast(r.Actions(0), ADSynchAction)
                    End If
                End If
            End If

            ' Searches the latest published revision for steps named "Active Directory" and,
            ' within them, rules whose name matches "ACTIVE DIRECTORY RULE" ignoring case. Each
            ' ADSynchAction found replaces act and gets a fresh Rule, so the last match across all
            ' steps and rules wins. Exit For leaves only the loop over actions. Any exception in
            ' this search is swallowed, and act keeps whatever value it had reached.
            Try
                'try to find the AD Sync action from an existing route
                Dim revision = Me.Context.Route.Revisions.GetLatestPublishedRevision
                Dim rt = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, revision.PublishedRouteID), Route)
                If Not rt.RouteSteps.Filled Then rt.RouteSteps.Fill()
                For Each stp As RouteStep In rt.RouteSteps
                    If stp.Name = "Active Directory" Then
                        Dim DesignCompiler As New DesignCompiler
                        Dim AllRules As New List(Of Rule)
                        'get all process rules for the step
                        AllRules = Context.Business.GetStepRoutingRules(stp)
                        For Each acRule As Rule In AllRules
                            If acRule.Name.ToUpper = "ACTIVE DIRECTORY RULE" Then
                                For Each a As Action In acRule.Actions
                                    If TypeOf (a) Is JalneVan.Actions.ADSynchAction Then
                                        act = CType(a, JalneVan.Actions.ADSynchAction)
                                        r = New Rule
                                        r.Actions.Add(act)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If

                Next
            Catch ex As Exception

            End Try


            If act Is Nothing Then
                act = New JalneVan.Actions.ADSynchAction
                If r Is Nothing Then r = New Rule
                r.Actions.Add(act)
            End If

            act.Context = Me.Context

            Dim ctrl = act.ConfigScreen()
            Dim dlg = FBFunctions.GetEditForm(ctrl, act.ShortDescription)

            dlg.Icon = FBFunctions.CreateIcon(act.Image16x16)

            ' Only OK saves. The control's values go into the action, the whole rule is serialized
            ' back into RuleData under the name "Active Directory Rule", and the item is flagged
            ' dirty. Cancel leaves the stencil untouched.
            Dim dr As DialogResult = dlg.ShowDialog
            If dr = Windows.Forms.DialogResult.OK Then
                act.ConfigSave(ctrl)
                r.Name = "Active Directory Rule"
                CType(Me.m_ActiveDirectoryStencil, DiagramDesigner.ProcessStep).RuleData = FBFunctions.SerializeToString(r)
                CType(Me.m_ActiveDirectoryStencil, DiagramDesigner.ProcessStep).TitleText = "AD Sync"
                dItem.IsDirty = True
            End If
        End Sub

    End Class

End Namespace
