' Turns a loop stencil into two routing rules: a For Each branch guarded by a loop condition, and
' a Done branch that always fires. The branch for each outgoing connection is chosen by the Yes/No
' selector the designer attaches when that connection is drawn. The loop's list term is kept in
' RuleData as a serialized Rule whose order-1 ExtendedUpdate action holds the term. The properties
' dialog writes it, and the compiler and the export/import handlers read it back. _Children,
' _ForEach and _Done are set while child connections are built and checked in Finalize, which must
' come after every child.
Imports System.ComponentModel
Imports DiagramDesigner
Imports JalneVan.Conditions
Imports JalneVan.Actions

Namespace StencilExtensions

    <CLSCompliantAttribute(False)> _
    Public Class LoopExt
        Inherits ARRStencil_ExtensionClass
        Implements IARRStencil_ExportImport

        ''' <summary>
        ''' The loop stencil; its TitleText, LoopOption, CustomListType and RuleData are all read
        ''' from and written back to it.
        ''' </summary>
        Private m_Loop As DiagramDesigner.Loop

        ''' <summary>
        ''' Counts every child connection passed to Build, whatever its selector; Finalize requires
        ''' exactly 2.
        ''' </summary>
        Private _Children As Integer = 0
        ''' <summary>
        ''' Set once a child with selector 0 (For Each) has been built.
        ''' </summary>
        Private _ForEach As Boolean = False
        ''' <summary>
        ''' Set once a child with selector 1 (Done) has been built.
        ''' </summary>
        Private _Done As Boolean = False

        Public Property LoopStencil() As DiagramDesigner.Loop
            Get
                Return m_Loop
            End Get
            Set(ByVal value As DiagramDesigner.Loop)
                m_Loop = value
            End Set
        End Property

        Public Sub New(ByVal LoopStencil As DiagramDesigner.Loop)
            m_Loop = LoopStencil
        End Sub

        ''' <summary>
        ''' Counts the connections on the canvas whose source belongs to this item. A count of 2 or
        ''' more cancels the new link, so the loop keeps at most two. Otherwise the connection is
        ''' allowed and gets the For Each / Done selector.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As DiagramDesigner.Connection, ByVal e As System.ComponentModel.CancelEventArgs)
            Dim _ThisDesignerItem As DesignerItem = conn.Source.ParentDesignerItem
            If _ThisDesignerItem IsNot Nothing Then
                Dim cOutLines As Integer = 0
                Dim myDesignerCanvas As DesignerCanvas = CType(_ThisDesignerItem.Parent, DesignerCanvas)
                cOutLines = (From a As Connection In myDesignerCanvas.Children.OfType(Of Connection)() Where Object.ReferenceEquals(a.Source.ParentDesignerItem, _ThisDesignerItem)).Count

                If cOutLines > 1 Then
                    MessageBox.Show("Loop can only have two out-going connections. Please delete one to redraw.")
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Also reached when the source has no parent item. For Each is the yes side (selector
            ' 0 in Build) and Done the no side (selector 1).
            conn.YesNoComboVisible = Windows.Visibility.Visible
            conn.YesComboText = "For Each"
            conn.NoComboText = "Done"
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As DiagramDesigner.Connection)
            'do nothing
        End Sub

        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As DiagramDesigner.DesignerItemEventArgs)
            'do nothing
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal e As System.ComponentModel.CancelEventArgs)
            'do nothing, allow it to delete.  Might need to restrict in the future
        End Sub

        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DiagramDesigner.DesignerItem)
            ' The dialog is seeded from the stencil, and an empty title shows as "Loop".
            Dim Configform As New LoopForm
            Configform.txtDescription.Text = m_Loop.TitleText
            If Configform.txtDescription.Text = "" Then
                Configform.txtDescription.Text = "Loop"
            End If

            If m_Loop.LoopOption = DiagramDesigner.Loop.LoopOptionEnum.DocumentLoop Then
                Configform.LoopOption = DiagramDesigner.Loop.LoopOptionEnum.JalneVanObjectList    'if the loop is old school document loop, convert it to jalnevan object list and the user can configure it
            Else
                Configform.LoopOption = m_Loop.LoopOption
            End If

            Configform.CustomListType = m_Loop.CustomListType

            Configform.Context = Context
            Dim t As Term = Nothing
            Dim egu As JalneVan.Actions.ExtendedUpdate = Nothing
            Dim savedRule As Rule = Nothing
            ' A blank RuleData skips loading. If deserialization throws, the error is reported and
            ' savedRule stays the empty Rule created just before, so no term is found and the
            ' dialog opens with none.
            If m_Loop.RuleData <> "" Then
                Try
                    savedRule = New Rule
                    savedRule = DirectCast(FBFunctions.DeserializeFromString(m_Loop.RuleData, savedRule.GetType), Rule)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "LoopExt: Could Not Deserialize Rule")
                End Try
            End If
            If savedRule IsNot Nothing Then
                If savedRule.Actions.Count > 0 Then
                    ' Every action is scanned, so if more than one order-1 ExtendedUpdate carries
                    ' a term, the last one wins.
                    For Each ia As Action In savedRule.Actions
                        If ia.Order = 1 Then
                            If TypeOf ia Is ExtendedUpdate Then    'loop action should be an ExtendedUpdate, just checking for this at order 1
                                egu = CType(ia, ExtendedUpdate)
                                If egu.ValueTerm IsNot Nothing Then
                                    t = egu.ValueTerm
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            Configform.TermUC_LoopCustomList.Term = t
            Configform.TermUC_LoopCustomList.Context = Context

            ' On OK the stencil fields are overwritten, and RuleData is replaced by a new Rule
            ' holding a single order-1 ExtendedUpdate with the chosen term; any other actions
            ' stored before are dropped. Cancel changes nothing.
            If Configform.ShowDialog = Windows.Forms.DialogResult.OK Then
                m_Loop.TitleText = Configform.txtDescription.Text
                m_Loop.LoopOption = Configform.LoopOption
                m_Loop.CustomListType = Configform.CustomListType

                savedRule = New Rule
                egu = New ExtendedUpdate
                egu.Order = 1
                egu.ValueTerm = Configform.TermUC_LoopCustomList.Term
                savedRule.Actions.Add(egu)
                m_Loop.RuleData = FBFunctions.SerializeToString(savedRule)
                dItem.IsDirty = True
            End If

        End Sub

#Region "Import/Export Functions"


#End Region

#Region "Compiler Functions"
        ''' <summary>
        ''' The step name is the loop title as it stands; unlike the dialog, no default applies
        ''' here, so it may be empty.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim returnRS As New RouteStep
            returnRS.Name = m_Loop.TitleText
            Return returnRS
        End Function

        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            RS.UserID = -999 'make the assign to user revert
        End Sub

        ''' <summary>
        ''' Each call counts one connection. Selector 0 produces the For Each rule and selector 1
        ''' the Done rule; any other value is counted but adds no rule. Example: connections marked
        ''' For Each, For Each, Done set both flags but leave _Children at 3, which Finalize
        ''' rejects.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DiagramDesigner.DesignerItem, ByVal ChildRS As RouteStep)
            _Children += 1
            Dim di As DesignerItem = CType(RS.Tag, DesignerItem)
            Dim dc As DesignerCanvas = CType(di.Parent, DesignerCanvas)
            If ChildConnection.YesNoComboSelector = 0 Then
                'the linked child is the ForEach Child
                _ForEach = True

                Dim rl As New Rule
                Dim lc As New JalneVan.Conditions.LoopCondition
                ' The condition carries the stencil's loop option and list type, plus the custom
                ' list term loaded below.
                lc.LoopOption = m_Loop.LoopOption
                lc.Order = 1

                lc.CustomListType = m_Loop.CustomListType

                Dim t As Term = Nothing
                Dim egu As JalneVan.Actions.ExtendedUpdate = Nothing
                Dim savedRule As Rule = Nothing
                ' Loads the same way as the properties dialog: the term stays Nothing when
                ' RuleData is blank, fails to deserialize, or has no order-1 ExtendedUpdate with a
                ' term.
                If m_Loop.RuleData <> "" Then
                    Try
                        savedRule = New Rule
                        savedRule = DirectCast(FBFunctions.DeserializeFromString(m_Loop.RuleData, savedRule.GetType), Rule)
                    Catch ex As Exception
                        FBFunctions.HandleError(ex, "LoopExt: Could Not Deserialize Rule")
                    End Try
                End If
                If savedRule IsNot Nothing Then
                    If savedRule.Actions.Count > 0 Then
                        For Each ia As Action In savedRule.Actions
                            If ia.Order = 1 Then
                                If TypeOf ia Is ExtendedUpdate Then    'loop action should be an ExtendedUpdate, just checking for this at order 1
                                    egu = CType(ia, ExtendedUpdate)
                                    If egu.ValueTerm IsNot Nothing Then
                                        t = egu.ValueTerm
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                lc.CustomListTerm = t

                rl.Conditions.Add(lc)

                ' Inside this rule the move has Order 1 and StopRules Order 2, so StopRules runs
                ' after the move to the For Each child.
                Dim mt As New JalneVan.Actions.MoveToStep
                mt.ToStepNumber = ChildRS.StepNumber
                mt.Order = 1    'move to step is always inside the loop
                rl.Actions.Add(mt)
                Dim sr As New StopRules
                sr.Order = 2
                rl.Actions.Add(sr)

                ' Rule order 1 places the For Each branch ahead of the Done rule, which uses order
                ' 2.
                rl.Order = 1
                rl.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                rl.Name = "For Each Branch Rule"
                Rules.Add(rl)
            ElseIf ChildConnection.YesNoComboSelector = 1 Then
                'it is the done child
                _Done = True

                ' The Done rule pairs an AlwaysTrue condition with a move to the Done child; its
                ' move action's Order is not set here.
                Dim rl As New Rule
                Dim mt As New JalneVan.Actions.MoveToStep
                mt.ToStepNumber = ChildRS.StepNumber
                Dim aTrue As New JalneVan.Conditions.AlwaysTrue
                rl.Conditions.Add(aTrue)
                rl.Actions.Add(mt)
                rl.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                rl.Order = 2
                rl.Name = "Done Branch Rule"
                Rules.Add(rl)
            End If
        End Sub

        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As List(Of Rule))
            ' This catches a loop where either branch is not marked. The count check below catches a
            ' third connection or a missing one.
            If Not (_ForEach AndAlso _Done) Then
                Throw New Exception("Loop must have one connection set to For Each and one set to Done.")
            End If
            If _Children <> 2 Then
                Throw New Exception("Loop must have exactly two out-going connections.")
            End If
        End Sub
#End Region

#Region "Import/Export Functions"
        ''' <summary>
        ''' Export loads RuleData the same way, gives each order-1 ExtendedUpdate that implements
        ''' IARR_ExportImport the current Context, and lets it export itself. Unlike resolve,
        ''' nothing is written back to RuleData.
        ''' </summary>
        Public Sub DesignerItemExportRequest(ByVal dItem As DiagramDesigner.DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim t As Term = Nothing
            Dim egu As JalneVan.Actions.ExtendedUpdate = Nothing
            Dim savedRule As Rule = Nothing
            If m_Loop.RuleData <> "" Then
                Try
                    savedRule = New Rule
                    savedRule = DirectCast(FBFunctions.DeserializeFromString(m_Loop.RuleData, savedRule.GetType), Rule)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "LoopExt: Could Not Deserialize Rule")
                End Try
            End If
            If savedRule IsNot Nothing Then
                If savedRule.Actions.Count > 0 Then
                    For Each ia As Action In savedRule.Actions
                        If ia.Order = 1 Then
                            If TypeOf ia Is ExtendedUpdate Then    'loop action should be an ExtendedUpdate, just checking for this at order 1
                                If GetType(IARR_ExportImport).IsAssignableFrom(ia.GetType) Then
                                    ia.Context = Context
                                    CType(ia, IARR_ExportImport).ExportRequest()
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Import runs the same scan and passes the error line collection and this item's ID, so
        ''' the action can tie any reported problems to this stencil.
        ''' </summary>
        Public Sub DesignerItemImportRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            Dim t As Term = Nothing
            Dim egu As JalneVan.Actions.ExtendedUpdate = Nothing
            Dim savedRule As Rule = Nothing
            If m_Loop.RuleData <> "" Then
                Try
                    savedRule = New Rule
                    savedRule = DirectCast(FBFunctions.DeserializeFromString(m_Loop.RuleData, savedRule.GetType), Rule)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "LoopExt: Could Not Deserialize Rule")
                End Try
            End If
            If savedRule IsNot Nothing Then
                If savedRule.Actions.Count > 0 Then
                    For Each ia As Action In savedRule.Actions
                        If ia.Order = 1 Then
                            If TypeOf ia Is ExtendedUpdate Then    'loop action should be an ExtendedUpdate, just checking for this at order 1
                                If GetType(IARR_ExportImport).IsAssignableFrom(ia.GetType) Then
                                    ia.Context = Context
                                    CType(ia, IARR_ExportImport).ImportRequest(lineItems, dItem.ID)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' The action resolves the given line item, then the whole Rule is serialized back, so any
        ''' changes the action made to itself are kept in RuleData.
        ''' </summary>
        Public Sub DesignerItemImportResolveRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal ili As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim t As Term = Nothing
            Dim egu As JalneVan.Actions.ExtendedUpdate = Nothing
            Dim savedRule As Rule = Nothing
            If m_Loop.RuleData <> "" Then
                Try
                    savedRule = New Rule
                    savedRule = DirectCast(FBFunctions.DeserializeFromString(m_Loop.RuleData, savedRule.GetType), Rule)
                Catch ex As Exception
                    FBFunctions.HandleError(ex, "LoopExt: Could Not Deserialize Rule")
                End Try
            End If
            If savedRule IsNot Nothing Then
                If savedRule.Actions.Count > 0 Then
                    For Each ia As Action In savedRule.Actions
                        If ia.Order = 1 Then
                            If TypeOf ia Is ExtendedUpdate Then    'loop action should be an ExtendedUpdate, just checking for this at order 1
                                If GetType(IARR_ExportImport).IsAssignableFrom(ia.GetType) Then
                                    ia.Context = Context
                                    CType(ia, IARR_ExportImport).ImportResolveRequest(ili)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            m_Loop.RuleData = FBFunctions.SerializeToString(savedRule)
        End Sub

#End Region

    End Class

End Namespace
