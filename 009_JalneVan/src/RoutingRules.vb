' Lets a user edit the routing rules of one route step as a tree. The tree has a "Rules" root, one
' node per rule, and under each rule its condition nodes followed by its action nodes; a SubRule
' condition carries its own rule's conditions and actions beneath the condition node. Every node's
' Tag holds the Rule, Condition or Action it shows, and the menu, key, mouse and button handlers
' read the selected node's Tag to pick what to add, edit, remove, move or export, changing both
' the object lists and the tree. Context must be set before loadTree, which pushes it down into
' every rule, condition and action. Order values decide sort order on load and export, and the add
' and move handlers keep them in step with node positions.
Option Strict On
Option Explicit On
Option Infer On
Imports System.Windows.Forms
Imports System.Xml

Public Class RoutingRules

#Region "Member Variables"
    ''' <summary>
    ''' The top-level rule list that the tree mirrors. Sub-rules held by SubRule conditions live
    ''' inside those conditions, not here.
    ''' </summary>
    Private m_Rules As New List(Of Rule)
    ''' <summary>
    ''' Shared context handed to every rule, condition and action on load, add and import; loadTree
    ''' needs its RouteStep to be set.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' Background for condition nodes (light grey, 240 per channel), so conditions stand apart from
    ''' the darker action nodes.
    ''' </summary>
    Private m_ConditionBGColor As System.Drawing.Color = Color.FromArgb(CInt(CByte(240.0R)), CInt(CByte(240.0R)), CInt(CByte(240.0R)))
    ''' <summary>
    ''' Background for action nodes (220 per channel), a shade darker than condition nodes.
    ''' </summary>
    Private m_ActionBGColor As System.Drawing.Color = Color.FromArgb(CInt(CByte(220.0R)), CInt(CByte(220.0R)), CInt(CByte(220.0R)))

    ''' <summary>
    ''' Image list bound to the tree in the constructor; condition and action icons are added to it
    ''' by key as their nodes are built.
    ''' </summary>
    Private imglist As New ImageList

#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the live list, not a copy, so callers' changes act on the same rules the tree shows.
    ''' Assigning a new list does not refresh the tree until loadTree runs again.
    ''' </summary>
    Public Property Rules() As List(Of Rule)
        Get
            Return m_Rules
        End Get
        Set(ByVal Value As List(Of Rule))
            m_Rules = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before loadTree, because loadTree reads RouteStep from it and copies it to each
    ''' rule.
    ''' </summary>
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal Value As RoutingRuleContext)
            m_Context = Value
        End Set
    End Property

#End Region

#Region "Public Sub loadTree"
    'loadTree loads the rules into the tree diplay on the routing rules tab of "new" or opened workflows
    Public Sub loadTree()
        ' Rebuilds the whole tree from m_Rules each time it is called. If Context is Nothing, the
        ' RouteStep access throws and the Catch shows the message.
        Dim treeRoot As TreeNode
        Try
            Cursor = Cursors.WaitCursor

            ' Without a route step, no tree is built, the existing tree is left as it is, and an
            ' error box is shown instead.
            If m_Context.RouteStep IsNot Nothing Then

                Me.Text = m_Context.RouteStep.Name
                ' Clearing first keeps a second call from leaving two copies of the rules in the
                ' tree.
                m_RuleTree.Nodes.Clear()
                'Add the root node for all rules.
                treeRoot = New TreeNode()
                treeRoot.Text = "Rules"
                ' A plain string Tag matches none of the Rule, Condition or Action type checks, so
                ' a right-click on the root falls through to the root menu.
                treeRoot.Tag = "ROOT"
                ' Index 0 is the first image the constructor adds to imglist; rule nodes use index
                ' 1, the second.
                treeRoot.ImageIndex = 0
                treeRoot.SelectedImageIndex = 0

                If m_Rules IsNot Nothing Then
                    ' Sorts m_Rules itself in place, so list order and tree order both follow
                    ' Order. For example, rules with Orders 3, 1, 2 are shown as 1, 2, 3.
                    m_Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                    For Each CurRule As Rule In m_Rules
                        ' Set before LoadRule, because LoadRule copies each rule's Context down to
                        ' its conditions, actions and sub-rules.
                        CurRule.Context = m_Context
                        treeRoot.Nodes.Add(LoadRule(treeRoot, CurRule, True))
                    Next
                End If

                'Make sure the root node is expanded
                treeRoot.Expand()
                'Add the root node to the control
                m_RuleTree.Nodes.Add(treeRoot)
            Else
                Me.Cursor = Cursors.Default
                MessageBox.Show("Error: Problem Occurred during tree load.", "Error 1")
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show("Error Loading Rules Tree: " & vbNewLine & ex.Message)
        Finally
            ' Restores the normal cursor even when building the tree throws.
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Private Function LoadRule (Node) as TreeNode"
    'LoadRule loads the individual rules on the routing rule tab it is the helper function for loadtree.
    Private Function LoadRule(ByVal Node As TreeNode, ByVal CurRule As Rule, ByVal AddRuleNode As Boolean) As TreeNode

        ' Builds the subtree for one rule: conditions first, then actions, each sorted by Order.
        ' With AddRuleNode True it makes and returns a new rule node. With False it adds the
        ' children to the given node, which is how a sub-rule's items end up under its SubRule
        ' condition node.
        Dim cur_rulenode As TreeNode
        Dim cur_conditionnode As TreeNode

        If AddRuleNode Then
            cur_rulenode = New TreeNode()
            cur_rulenode.Text = CurRule.Name
            cur_rulenode.Tag = CurRule
            cur_rulenode.ImageIndex = 1
            cur_rulenode.SelectedImageIndex = 1
        Else
            cur_rulenode = Node
        End If

        ' Add Conditions
        CurRule.Conditions.Sort(Function(x, y) x.Order.CompareTo(y.Order))
        For Each cond As Condition In CurRule.Conditions
            ' Context flows down from the rule so each condition sees the same route step as its
            ' rule.
            cond.Context = CurRule.Context

            'Add the condition node to the root node
            cur_conditionnode = New TreeNode()
            cur_conditionnode.Text = cond.ToString
            cur_conditionnode.Tag = cond
            cur_conditionnode.BackColor = m_ConditionBGColor
            ' Gives the node a shared icon keyed by the condition's ShortDescription.
            AddAndAssignCustomImage(cur_conditionnode, cond)
            cur_rulenode.Nodes.Add(cur_conditionnode)

            'If the current condition contains a sub rule load it
            If (TypeOf cond Is Conditions.SubRule) Then
                Dim TheSubRuleCondition As Conditions.SubRule = CType(cond, Conditions.SubRule)

                If TheSubRuleCondition.ARR IsNot Nothing Then
                    If TypeOf TheSubRuleCondition.ARR Is Rule Then
                        ' The sub-rule takes the SubRule condition's context before recursion, so
                        ' every nested level shares the same context.
                        TheSubRuleCondition.ARR.Context = TheSubRuleCondition.Context
                        ' The return value is not needed here, because with AddRuleNode False the
                        ' children are added straight to cur_conditionnode.
                        LoadRule(cur_conditionnode, TheSubRuleCondition.ARR, False)
                    End If
                End If
            End If
        Next

        ' Add Actions
        CurRule.Actions.Sort(Function(x, y) x.Order.CompareTo(y.Order))
        For Each act As Action In CurRule.Actions

            act.Context = CurRule.Context

            Dim cur_actionnode As TreeNode = New TreeNode
            cur_actionnode.Text = act.ToString
            cur_actionnode.Tag = act
            cur_actionnode.BackColor = m_ActionBGColor
            AddAndAssignCustomImage(cur_actionnode, act)
            cur_rulenode.Nodes.Add(cur_actionnode)
        Next

        Return cur_rulenode

    End Function
#End Region

#Region "Private Sub m_RuleTree"
    ''' <summary>
    ''' Enables or disables the move buttons for the new selection. A node can move up only if it
    ''' has a previous sibling, and the first action cannot move above the last condition. A node
    ''' can move down only if it has a next sibling, and the last condition cannot move below the
    ''' first action. This keeps conditions above actions. The root has no siblings, so both buttons
    ''' are disabled when it is selected.
    ''' </summary>
    Private Sub m_RuleTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles m_RuleTree.AfterSelect

        If m_RuleTree.SelectedNode.PrevNode Is Nothing Then
            'select node is the first node
            m_UpButton.Enabled = False
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is IAction AndAlso TypeOf m_RuleTree.SelectedNode.PrevNode.Tag Is ICondition Then
            'selected node is an Action and prev node is a Condition
            m_UpButton.Enabled = False

        Else
            If m_UpButton.Enabled.Equals(False) Then
                m_UpButton.Enabled = True
            End If
        End If

        If m_RuleTree.SelectedNode.NextNode Is Nothing Then
            'select node is the last node
            m_DownButton.Enabled = False
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is ICondition AndAlso TypeOf m_RuleTree.SelectedNode.NextNode.Tag Is IAction Then
            'selected node is an Condition and next node is a Action
            m_DownButton.Enabled = False
        Else
            If m_DownButton.Enabled.Equals(False) Then
                m_DownButton.Enabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Delete removes whatever the selected node's Tag holds, after a confirmation inside the
    ''' Remove methods.
    ''' </summary>
    Private Sub m_RuleTree_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_RuleTree.KeyUp
        If e.KeyData = Keys.Delete Then
            'If the Delete key is pushed, call the appropriate remove method.
            If TypeOf m_RuleTree.SelectedNode.Tag Is Rule Then
                Dim theRule As Rule = CType(m_RuleTree.SelectedNode.Tag, Rule)
                RemoveRule(theRule, m_RuleTree.SelectedNode)
            ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is ICondition Then
                Dim theCondition As Condition = CType(m_RuleTree.SelectedNode.Tag, Condition)
                Dim theRule As Rule
                ' The owning rule comes from the parent node. Under a SubRule condition it is that
                ' condition's ARR; otherwise the parent is a rule node.
                If TypeOf m_RuleTree.SelectedNode.Parent.Tag Is Conditions.SubRule Then
                    theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Conditions.SubRule).ARR
                Else
                    theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Rule)
                End If
                RemoveCondition(theRule, theCondition, m_RuleTree.SelectedNode)
            ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is IAction Then
                Dim theAction As Action = CType(m_RuleTree.SelectedNode.Tag, Action)
                Dim theRule As Rule
                If TypeOf m_RuleTree.SelectedNode.Parent.Tag Is Conditions.SubRule Then
                    theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Conditions.SubRule).ARR
                Else
                    theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Rule)
                End If
                RemoveAction(theRule, theAction, m_RuleTree.SelectedNode)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Routes a left double-click to the matching edit handler. Those handlers act on SelectedNode,
    ''' not on the node found by the hit test.
    ''' </summary>
    Private Sub m_RuleTree_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_RuleTree.MouseDoubleClick
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            '' Edit the node on double click
            Dim hit As TreeViewHitTestInfo = m_RuleTree.HitTest(e.Location)
            If (hit IsNot Nothing) Then
                If hit.Node IsNot Nothing Then
                    Dim clickedNode As TreeNode = hit.Node
                    If (TypeOf clickedNode.Tag Is Rule) Then
                        Me.cmnu_Rule_EditRuleToolStripMenuItem_Click(sender, e)
                    ElseIf (TypeOf clickedNode.Tag Is ICondition) Then
                        Me.cmnu_Cond_EditConditionToolStripMenuItem_Click(sender, e)
                    ElseIf (TypeOf clickedNode.Tag Is IAction) Then
                        cmnu_Act_EditActionToolStripMenuItem_Click(sender, e)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click first selects the node under the cursor, so the menu handlers, which all read
    ''' SelectedNode, act on that node. The context menu is then chosen by Tag type.
    ''' </summary>
    Private Sub m_RuleTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_RuleTree.MouseDown

        ' Set the right mouse button to open a context menu.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim hit As TreeViewHitTestInfo = m_RuleTree.HitTest(e.Location)
            ' Select the node where the cursor is.
            If Not (hit Is Nothing) Then
                If Not hit.Node Is Nothing Then
                    m_RuleTree.SelectedNode = hit.Node
                    '' Change the context menu according to the selected node.
                    If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
                        ' The menu is assigned only here and cleared again when it closes, so each
                        ' right-click sets the menu for the node just clicked.
                        m_RuleTree.ContextMenuStrip = cmnuRule
                    ElseIf (TypeOf m_RuleTree.SelectedNode.Tag Is Condition) Then
                        m_RuleTree.ContextMenuStrip = cmnuCondition
                        ' Only SubRule conditions offer the items that add conditions and actions
                        ' to the nested rule.
                        If TypeOf m_RuleTree.SelectedNode.Tag Is Conditions.SubRule Then
                            cmnu_CondSR_AddSubRuleConditionToolStripMenuItem.Visible = True
                            cmnu_CondSR_AddSubRuleActionToolStripMenuItem.Visible = True
                        Else
                            cmnu_CondSR_AddSubRuleConditionToolStripMenuItem.Visible = False
                            cmnu_CondSR_AddSubRuleActionToolStripMenuItem.Visible = False
                        End If
                    ElseIf (TypeOf m_RuleTree.SelectedNode.Tag Is Action) Then
                        m_RuleTree.ContextMenuStrip = cmnuAction
                    Else
                        m_RuleTree.ContextMenuStrip = cmnuRoot
                    End If
                End If
            End If
        End If

    End Sub


#End Region

#Region "Private Sub AddCondition (Rule, Node)"
    ''' <summary>
    ''' Adds a condition to the given rule and places its node under the given node, which is a rule
    ''' node or a SubRule condition node. The steps run in order: pick a type, build it, set Context
    ''' and Order, edit it in the config dialog, add it to the rule's list, then insert the node.
    ''' </summary>
    Private Sub AddCondition(ByVal rule As Rule, ByVal node As TreeNode)

        Try

            ''Open Condition Selection Form to choose the Condition Type
            Dim CondType As Type = Nothing

            Dim condNode As System.Windows.Forms.TreeNode = New TreeNode
            Dim TheCondition As ICondition

            Dim lstARRCondtionTypes As New List(Of Type)
            ' The types offered come from the business object in Context.
            For Each arrt As Type In m_Context.Business.ARRConditions
                lstARRCondtionTypes.Add(arrt)
            Next

            Dim CF As New frmARRConditionSelect(lstARRCondtionTypes)
            CF.StartPosition = FormStartPosition.CenterScreen
            If CF.ShowDialog = DialogResult.OK Then
                CondType = CF.SelectedType
            End If

            ' If the selection dialog is cancelled or returns no type, nothing is created or
            ' changed.
            If CondType Is Nothing Then
                Exit Sub
            End If

            ' SubRule is matched by its upper-cased full type name and built directly. Every other
            ' type is built with Activator, which needs a public parameterless constructor.
            If CondType.ToString.ToUpper = "JALNEVAN.CONDITIONS.SUBRULE" Then
                TheCondition = New Conditions.SubRule
            Else
                TheCondition = CType(Activator.CreateInstance(CondType), ICondition)
            End If

            ' Order is one past the highest current Order. For example, a rule whose conditions have
            ' Orders 1 to 3 gives the new one Order 4.
            TheCondition.Context = Me.Context

            'set the order value to the next available posistion or 1 if this is the first condition.
            TheCondition.Order = If(rule.Conditions.Count = 0, 1, rule.Conditions.Max(Function(c) c.Order) + 1)


            ' The same control returned by ConfigScreen is hosted in the edit form and then handed
            ' back to ConfigSave, which reads the user's settings from it.
            Dim theConditionForm As UserControl = TheCondition.ConfigScreen()

            Dim EF As System.Windows.Forms.Form = FBFunctions.GetEditForm(theConditionForm, TheCondition.ShortDescription)
            EF.Icon = FBFunctions.CreateIcon(TheCondition.Image16x16)
            ' Cancel exits before the condition is added to the rule, so nothing is kept. OK saves
            ' the settings; any other result adds the condition without calling ConfigSave.
            Dim DR As DialogResult = EF.ShowDialog
            If DR = DialogResult.OK Then
                TheCondition.ConfigSave(theConditionForm)
            ElseIf DR = DialogResult.Cancel Then
                Exit Sub
            End If

            ' The new object must derive from Condition for this cast; if it does not, the
            ' InvalidCastException is caught below and nothing is added.
            rule.Conditions.Add(CType(TheCondition, Condition))

            ' Add Condition
            condNode.Text = TheCondition.ToString

            AddAndAssignCustomImage(condNode, TheCondition)
            condNode.BackColor = m_ConditionBGColor

            ' Counts the condition children so the new node goes just after the last condition and
            ' before the first action. For example, 2 conditions and 1 action give index 2. This
            ' relies on conditions already coming first.
            Dim CondIndex As Integer = 0
            For Each child As TreeNode In node.Nodes
                If TypeOf child.Tag Is ICondition Then
                    CondIndex += 1
                End If
            Next

            node.Nodes.Insert(CondIndex, condNode)
            condNode.Tag = TheCondition
            condNode.EnsureVisible()

        Catch ex As Exception
            MessageBox.Show("Error Adding Condition: " & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region

#Region "Private Sub AddAction (Rule, Node)"
    ''' <summary>
    ''' Only a Yes answer changes anything. The condition is taken out of the owning rule's list and
    ''' its node out of the tree. Other conditions keep their Order values.
    ''' </summary>
    Private Sub RemoveCondition(ByVal rule As Rule, ByVal cond As Condition, ByVal node As TreeNode)

        Try
            If MessageBox.Show("Are you sure you wish to remove this Condition?", "Remove Condition", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                rule.Conditions.Remove(cond)
                m_RuleTree.Nodes.Remove(node)
            End If

        Catch ex As Exception
            MessageBox.Show("Error Removing Condition: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as AddCondition, for actions: pick a type, build it with Activator, set Context
    ''' and Order as the highest existing Order plus 1, configure it, add it to the rule, then add
    ''' the node.
    ''' </summary>
    Private Sub AddAction(ByVal rule As Rule, ByVal node As TreeNode)

        Try
            Dim ActType As Type = Nothing

            Dim actionNode As System.Windows.Forms.TreeNode = New TreeNode
            Dim theAction As IAction

            Dim lstARRActionTypes As New List(Of Type)
            For Each arrt As Type In m_Context.Business.ARRActions
                lstARRActionTypes.Add(arrt)
            Next

            Dim CF As New frmARRActionSelect(lstARRActionTypes)
            CF.StartPosition = FormStartPosition.CenterScreen
            If CF.ShowDialog = DialogResult.OK Then
                ActType = CF.SelectedType
            End If

            If ActType Is Nothing Then
                Exit Sub
            End If

            ' Action types need a public parameterless constructor; there is no special case as
            ' there is for SubRule conditions.
            theAction = CType(Activator.CreateInstance(ActType), IAction)
            theAction.Context = Me.Context
            'set the order value to the next available posistion or 1 if this is the first Action.
            theAction.Order = If(rule.Actions.Count = 0, 1, rule.Actions.Max(Function(a) a.Order) + 1)

            Dim theActionForm As UserControl = theAction.ConfigScreen()
            Dim EF As Form = FBFunctions.GetEditForm(theActionForm, theAction.ShortDescription)
            Dim DR As DialogResult = EF.ShowDialog
            ' Cancel leaves the rule untouched. Other results still add the action, and only OK
            ' saves its settings.
            If DR = DialogResult.OK Then
                theAction.ConfigSave(theActionForm)
            ElseIf DR = DialogResult.Cancel Then
                Exit Sub
            End If
            rule.Actions.Add(CType(theAction, Action))


            ' Add an Action!
            actionNode.Text = theAction.ToString
            AddAndAssignCustomImage(actionNode, theAction)

            actionNode.BackColor = m_ActionBGColor
            ' Appending puts the action last, after every condition and earlier action, matching
            ' its highest Order.
            node.Nodes.Add(actionNode)
            actionNode.Tag = theAction
            actionNode.EnsureVisible()
        Catch ex As Exception
            MessageBox.Show("Error Adding Action: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected node, not the node argument. Both callers shown pass SelectedNode, so
    ''' it is the same node.
    ''' </summary>
    Private Sub RemoveAction(ByVal rule As Rule, ByVal act As Action, ByVal node As TreeNode)
        Try
            If MessageBox.Show("Are you sure you wish to remove this Action?", "Remove Action", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                rule.Actions.Remove(act)
                Me.m_RuleTree.SelectedNode.Remove()
            End If

        Catch ex As Exception
            MessageBox.Show("Error Removing Action: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only a top-level rule, together with its node and all child nodes. The remaining
    ''' rules keep their Order values, so removing Order 2 of 1 to 3 leaves 1 and 3, which still
    ''' sort correctly.
    ''' </summary>
    Private Sub RemoveRule(ByVal rule As Rule, ByVal node As TreeNode)
        Try
            If MessageBox.Show("Are you sure you wish to remove this Rule?  The Rule, all Conditions, and all Actions will be removed.", "Remove Rule", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                m_Rules.Remove(rule)
                m_RuleTree.Nodes.Remove(node)
            End If

        Catch ex As Exception
            MessageBox.Show("Error Removing Rule: " & vbNewLine & ex.Message)
        End Try
    End Sub
#End Region

#Region "cmnuRoot Methods"

    ''' <summary>
    ''' Creates a new top-level rule. It suggests a default name, lets the user edit the name and
    ''' timing, then adds a node and a Rule with the next Order.
    ''' </summary>
    Private Sub cmnu_Root_AddRule_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnu_Root_AddRule.Click

        Dim NewRuleName As String = Nothing
        Dim ruleNameForm As RuleName_Form
        Try
            ruleNameForm = New RuleName_Form

            Dim ruleNode As System.Windows.Forms.TreeNode = New TreeNode

            ' Implement a method to identify names of rules for new users
            Dim rulQty As Int16 = CType(m_RuleTree.TopNode.Nodes.Count, Int16)

            Dim ruleNameIsDuplicate As Boolean
            ' Suggests "Rule N" for the lowest N from 1 to 1000 that no top-level node has as its
            ' Name. For example, with names "Rule 1" and "Rule 2" taken, it suggests "Rule 3".
            ' Only Name is checked, which this handler and the rule edit handler set.
            For duplicatename As Integer = 1 To 1000
                'Cycles through the list of nodes and sees if the node matches the name that is going to be created.
                'If ruleNameIsDuplicate = true or false then it will increment up until a unique name is formed.
                ruleNameIsDuplicate = False
                For Each node As System.Windows.Forms.TreeNode In m_RuleTree.TopNode.Nodes
                    If node.Name = String.Format("Rule {0}", duplicatename) Then
                        ruleNameIsDuplicate = True
                    End If
                Next

                If ruleNameIsDuplicate = False Then
                    'calls to form that takes the input for the new rules name.
                    ruleNameForm.RuleName = String.Format("Rule {0}", duplicatename)
                    Exit For
                End If
            Next


            ' Only OK creates the rule; on cancel the unused node is discarded.
            If ruleNameForm.ShowDialog = DialogResult.OK Then
                NewRuleName = ruleNameForm.RuleName
                ruleNode.Name = NewRuleName
                ruleNode.Text = NewRuleName

                ruleNode.ImageIndex = 1
                ruleNode.SelectedImageIndex = 1


                If NewRuleName IsNot Nothing Then
                    m_RuleTree.TopNode.Nodes.Add(ruleNode)
                    ruleNode.EnsureVisible()
                End If
                Dim NewRule As New Rule()
                NewRule.Name = NewRuleName


                ' Maps the two check boxes to RunWhen: both checked gives OnEnterAndOnLeave, only
                ' enter gives OnEnterStepOnly, only leave gives OnLeaveStepOnly, and neither gives
                ' None. This handler never sets OnPreStep or Automation.
                If ruleNameForm.chkOnLeaveStep.Checked And ruleNameForm.chkOnEnterStep.Checked Then
                    NewRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave
                ElseIf Not ruleNameForm.chkOnLeaveStep.Checked And ruleNameForm.chkOnEnterStep.Checked Then
                    NewRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                ElseIf ruleNameForm.chkOnLeaveStep.Checked And Not ruleNameForm.chkOnEnterStep.Checked Then
                    NewRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
                Else
                    NewRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.None
                End If


                ' The new Order is the rule count plus 1. For example, 3 existing rules give Order
                ' 4, and an empty tree gives 1.
                If rulQty = 0 Then
                    rulQty = 1
                    NewRule.Order = rulQty
                Else
                    NewRule.Order = rulQty + 1
                End If

                ' The Tag links the node to the rule so that later selection, edit and move
                ' handlers can find it.
                ruleNode.Tag = NewRule
                m_Rules.Add(NewRule)

            End If

            ruleNameForm.Dispose()
        Catch ex As Exception
            MessageBox.Show("Error Adding Rule: " & vbNewLine & ex.Message)
        End Try

    End Sub

#End Region

#Region "cmnuRule Methods"
    ''' <summary>
    ''' Adds a condition to the rule on the selected rule node; the new node goes under that node.
    ''' </summary>
    Private Sub cmnu_Rule_AddCondition_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnu_Rule_AddCondition.Click
        ' Add a condition
        If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
            AddCondition(CType(m_RuleTree.SelectedNode.Tag, Rule), m_RuleTree.SelectedNode)
        End If
    End Sub

    ''' <summary>
    ''' Adds an action to the rule on the selected rule node.
    ''' </summary>
    Private Sub cmnu_Rule_AddAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnu_Rule_AddAction.Click
        Try
            ' Add an action
            If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
                AddAction(CType(m_RuleTree.SelectedNode.Tag, Rule), m_RuleTree.SelectedNode)
            End If
        Catch ex As Exception
            MessageBox.Show("Error Adding Action: " & vbNewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected rule after the confirmation in RemoveRule.
    ''' </summary>
    Private Sub cmnu_Rule_RemoveRuleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnu_Rule_RemoveRule.Click
        If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
            Dim theRule As Rule = CType(m_RuleTree.SelectedNode.Tag, Rule)
            RemoveRule(theRule, m_RuleTree.SelectedNode)
        End If
    End Sub

#End Region

#Region "cmnuAction Menu Items"
    ''' <summary>
    ''' Finds the action's owning rule from the parent node (the SubRule's ARR or the rule itself),
    ''' then removes it after confirmation.
    ''' </summary>
    Private Sub cmnu_Act_RemoveAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnu_Act_RemoveAction.Click
        If (TypeOf m_RuleTree.SelectedNode.Tag Is Action) Then
            Dim theAction As Action = CType(m_RuleTree.SelectedNode.Tag, Action)
            Dim theRule As Rule
            If (TypeOf m_RuleTree.SelectedNode.Parent.Tag Is Conditions.SubRule) Then
                '' actions belongs to subrule
                Dim theSR As Conditions.SubRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Conditions.SubRule)
                theRule = theSR.ARR
            Else
                '' actions belongs to rule
                theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Rule)
            End If

            RemoveAction(theRule, theAction, m_RuleTree.SelectedNode)
        End If
    End Sub

    ''' <summary>
    ''' Finds the owner the same way as for actions, so a condition inside a sub-rule is removed
    ''' from the nested rule's list.
    ''' </summary>
    Private Sub cmnu_Cond_RemoveCondition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnu_Cond_RemoveCondition.Click
        If (TypeOf m_RuleTree.SelectedNode.Tag Is Condition) Then
            Dim cond As Condition = CType(m_RuleTree.SelectedNode.Tag, Condition)
            Dim theRule As Rule

            If (TypeOf m_RuleTree.SelectedNode.Parent.Tag Is Conditions.SubRule) Then
                '' condition belongs to subrule
                Dim theSR As Conditions.SubRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Conditions.SubRule)
                theRule = theSR.ARR
            Else
                '' condition belongs to rule
                theRule = CType(m_RuleTree.SelectedNode.Parent.Tag, Rule)
            End If
            RemoveCondition(theRule, cond, m_RuleTree.SelectedNode)
        End If
    End Sub

    ''' <summary>
    ''' Opens the condition's own config screen. On OK it saves the settings and refreshes the node
    ''' text, because ToString reflects the current settings.
    ''' </summary>
    Private Sub cmnu_Cond_EditConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_Cond_EditConditionToolStripMenuItem.Click
        Try
            If (TypeOf m_RuleTree.SelectedNode.Tag Is Condition) Then

                Dim tmpCond As Condition = CType(m_RuleTree.SelectedNode.Tag, Condition)


                Dim tmpUsrCtrl As UserControl = tmpCond.ConfigScreen
                Dim EF As Form = FBFunctions.GetEditForm(tmpUsrCtrl, tmpCond.ShortDescription)
                EF.Icon = FBFunctions.CreateIcon(tmpCond.Image16x16)
                Dim DR As DialogResult = EF.ShowDialog

                If DR = DialogResult.OK Then
                    tmpCond.ConfigSave(tmpUsrCtrl)
                    m_RuleTree.SelectedNode.Text = tmpCond.ToString
                ElseIf DR = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error Editing Condition: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same edit flow for actions: config screen, save on OK, then refresh the node text.
    ''' </summary>
    Private Sub cmnu_Act_EditActionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_Act_EditActionToolStripMenuItem.Click
        Try
            If (TypeOf m_RuleTree.SelectedNode.Tag Is Action) Then
                Dim tmpAct As Action = CType(m_RuleTree.SelectedNode.Tag, Action)
                Dim tmpUsrCtrl As UserControl = tmpAct.ConfigScreen
                Dim EF As Form = FBFunctions.GetEditForm(tmpUsrCtrl, tmpAct.ShortDescription)
                EF.Icon = FBFunctions.CreateIcon(tmpAct.Image16x16)
                Dim DR As DialogResult = EF.ShowDialog
                If DR = DialogResult.OK Then
                    tmpAct.ConfigSave(tmpUsrCtrl)
                    m_RuleTree.SelectedNode.Text = tmpAct.ToString
                ElseIf DR = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error Editing Action: " & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Edits a rule's name and timing. The RunWhen value sets the four check boxes, the dialog
    ''' runs, and on OK the boxes are mapped back. Node Name and Text are both updated, so the
    ''' duplicate-name check in the add handler sees the new name.
    ''' </summary>
    Private Sub cmnu_Rule_EditRuleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmnu_Rule_EditRuleToolStripMenuItem.Click

        Try
            If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
                Dim tmpRule As Rule = CType(m_RuleTree.SelectedNode.Tag, Rule)
                Dim tmpUsrCtrl As RuleName_Form = New RuleName_Form

                tmpUsrCtrl.RuleName = tmpRule.Name

                '''Sets the check boxes on the form to the correct value.
                If tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = True
                    tmpUsrCtrl.chkOnEnterStep.Checked = True
                    tmpUsrCtrl.chkOnPreStep.Checked = False
                    tmpUsrCtrl.chkAutomation.Checked = False
                ElseIf tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = False
                    tmpUsrCtrl.chkOnEnterStep.Checked = True
                    tmpUsrCtrl.chkOnPreStep.Checked = False
                    tmpUsrCtrl.chkAutomation.Checked = False
                ElseIf tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = True
                    tmpUsrCtrl.chkOnEnterStep.Checked = False
                    tmpUsrCtrl.chkOnPreStep.Checked = False
                    tmpUsrCtrl.chkAutomation.Checked = False
                ElseIf tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = False
                    tmpUsrCtrl.chkOnEnterStep.Checked = False
                    tmpUsrCtrl.chkOnPreStep.Checked = True
                    tmpUsrCtrl.chkAutomation.Checked = False
                ElseIf tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = False
                    tmpUsrCtrl.chkOnEnterStep.Checked = False
                    tmpUsrCtrl.chkOnPreStep.Checked = False
                    tmpUsrCtrl.chkAutomation.Checked = True
                ElseIf tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.None Then
                    tmpUsrCtrl.chkOnLeaveStep.Checked = False
                    tmpUsrCtrl.chkOnEnterStep.Checked = False
                    tmpUsrCtrl.chkOnPreStep.Checked = False
                    tmpUsrCtrl.chkAutomation.Checked = False
                Else
                    ' An unrecognised RunWhen leaves the boxes at their defaults, but the dialog
                    ' still opens.
                    MessageBox.Show("Before and after settings failed to load.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If


                ' Only OK writes changes back. The form is disposed whichever button closes it.
                If tmpUsrCtrl.ShowDialog = DialogResult.OK Then
                    tmpRule.Name = tmpUsrCtrl.RuleName
                    m_RuleTree.SelectedNode.Name = tmpRule.Name
                    m_RuleTree.SelectedNode.Text = tmpRule.Name

                    '''Sets the run when enumerator to the correct value based on the checked property values of the checkboxes on the form properties section.
                    If tmpUsrCtrl.chkOnLeaveStep.Checked And tmpUsrCtrl.chkOnEnterStep.Checked Then
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterAndOnLeave
                    ElseIf Not tmpUsrCtrl.chkOnLeaveStep.Checked And tmpUsrCtrl.chkOnEnterStep.Checked Then
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                    ElseIf tmpUsrCtrl.chkOnLeaveStep.Checked And Not tmpUsrCtrl.chkOnEnterStep.Checked Then
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnLeaveStepOnly
                    ElseIf tmpUsrCtrl.chkOnPreStep.Checked Then
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep
                    ElseIf tmpUsrCtrl.chkAutomation.Checked Then
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.Automation
                    Else
                        tmpRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.None
                    End If


                End If
                tmpUsrCtrl.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show("Error Editing Rule: " & vbNewLine & ex.Message)
        End Try
    End Sub
#End Region

#Region "cmnuCondition Menu Items"

    ''' <summary>
    ''' Adds a condition to the rule nested in the selected SubRule condition (its ARR). The new
    ''' node goes under the condition node, placed after any conditions already there.
    ''' </summary>
    Private Sub cmnu_CondSR_AddSubRuleConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_CondSR_AddSubRuleConditionToolStripMenuItem.Click

        If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
            AddCondition(CType(m_RuleTree.SelectedNode.Tag, Rule), m_RuleTree.SelectedNode)
        ElseIf (TypeOf m_RuleTree.SelectedNode.Tag Is Conditions.SubRule) Then
            Dim myRule As Rule = CType(m_RuleTree.SelectedNode.Tag, Conditions.SubRule).ARR
            AddCondition(myRule, m_RuleTree.SelectedNode)
        End If
    End Sub

    ''' <summary>
    ''' Adds an action to the nested rule of the selected SubRule condition, appended under the
    ''' condition node.
    ''' </summary>
    Private Sub cmnu_CondSR_AddSubRuleActionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_CondSR_AddSubRuleActionToolStripMenuItem.Click

        If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then
            AddAction(CType(m_RuleTree.SelectedNode.Tag, Rule), m_RuleTree.SelectedNode)
        ElseIf (TypeOf m_RuleTree.SelectedNode.Tag Is Conditions.SubRule) Then
            Dim myRule As Rule = CType(m_RuleTree.SelectedNode.Tag, Conditions.SubRule).ARR
            AddAction(myRule, m_RuleTree.SelectedNode)
        End If

    End Sub

#End Region

#Region "Closed Events For Context Menu Strip"

    ''' <summary>
    ''' Each Closed handler clears the tree's context menu, so it shows only after MouseDown has
    ''' picked one for a right-clicked node.
    ''' </summary>
    Private Sub cmnuRoot_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuRoot.Closed
        m_RuleTree.ContextMenuStrip = Nothing
    End Sub

    Private Sub cmnuRule_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuRule.Closed
        m_RuleTree.ContextMenuStrip = Nothing
    End Sub

    Private Sub cmnuCondition_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuCondition.Closed
        m_RuleTree.ContextMenuStrip = Nothing
    End Sub

    Private Sub cmnuAction_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuAction.Closed
        m_RuleTree.ContextMenuStrip = Nothing
    End Sub


#End Region

#Region "Export and Import"

    ''' <summary>
    ''' Writes all top-level rules to a chosen file. Rules, and each rule's conditions and actions,
    ''' are first sorted by Order, in place, so the file lists them in Order. The writer is closed
    ''' in Finally, and an existing file is overwritten.
    ''' </summary>
    Private Sub cmnu_Root_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_Root_Export.Click
        Dim _FilePath As String
        Dim _StreamWriter As IO.StreamWriter
        Dim _Serialized As String

        Try
            With Me.SaveFileDialog1
                If .ShowDialog() = DialogResult.OK Then

                    _FilePath = .FileName


                    m_Rules.Sort(Function(x, y) x.Order.CompareTo(y.Order))

                    ''''Sort the conditons and actions before they get written to file.
                    For Each rul In m_Rules
                        rul.Conditions.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                        rul.Actions.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                    Next

                    ' Serialises the whole list, so a file written here can be read back by the
                    ' import handler as a List(Of Rule).
                    _Serialized = JalneVan.FBFunctions.SerializeToString(m_Rules)
                    _StreamWriter = New IO.StreamWriter(_FilePath)
                    Try
                        _StreamWriter.Write(_Serialized)
                    Finally
                        _StreamWriter.Close()
                    End Try

                End If
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends rules read from a file to the current ones. Empty files are skipped. The text is
    ''' first parsed as XML with no resolver, so external references are not fetched, and a parse
    ''' error stops the import before any rule is added.
    ''' </summary>
    Private Sub cmnu_Root_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_Root_Import.Click
        Dim _FilePath As String
        Dim _StreamReader As IO.StreamReader
        Dim _Serialized As String
        Dim rtXML As New XmlDocument
        ' The new rule nodes go under the tree's TopNode, which is taken to be the "Rules" root.
        Dim rulesTreeNode As TreeNode = Me.m_RuleTree.TopNode
        Dim RuleOrder As Integer
        Try
            With Me.OpenFileDialog1
                If .ShowDialog() = DialogResult.OK Then

                    _StreamReader = New IO.StreamReader(.OpenFile())
                    Try
                        _Serialized = _StreamReader.ReadToEnd()
                    Finally
                        _StreamReader.Close()
                    End Try
                    If _Serialized.Length > 0 Then
                        rtXML.XmlResolver = Nothing
                        rtXML.LoadXml(_Serialized)

                        If rtXML IsNot Nothing Then
                            Dim TempRules As New List(Of Rule)

                            'Get next rule index
                            RuleOrder = m_Rules.Count + 1

                            TempRules = CType(JalneVan.FBFunctions.DeserializeFromString(_Serialized, TempRules.GetType()), List(Of Rule))
                            For Each theRule As Rule In TempRules
                                ' Imported rules get this form's context before LoadRule copies it
                                ' down to their conditions and actions.
                                theRule.Context = m_Context
                                theRule.Order = RuleOrder
                                m_Rules.Add(theRule)
                                rulesTreeNode.Nodes.Add(LoadRule(rulesTreeNode, theRule, True))
                                RuleOrder = RuleOrder + 1
                            Next
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Exports only the selected rule, wrapped in a one-item list so the file has the same shape as
    ''' a full export and can be imported the same way.
    ''' </summary>
    Private Sub cmnu_Rule_ExportSingleRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnu_Rule_ExportSingleRule.Click
        Dim _FilePath As String
        Dim _StreamWriter As IO.StreamWriter
        Dim _Serialized As String


        If (TypeOf m_RuleTree.SelectedNode.Tag Is Rule) Then

            Try
                With Me.SaveFileDialog1
                    If .ShowDialog() = DialogResult.OK Then

                        _FilePath = .FileName
                        Dim CurrentRule As New List(Of Rule)
                        CurrentRule.Add(CType(m_RuleTree.SelectedNode.Tag, Rule))

                        ''Sort the conditions and actions for this action
                        For Each rul In CurrentRule
                            ' Sorts the live rule's lists in place before serialising, so the file
                            ' lists conditions and actions in Order.
                            rul.Conditions.Sort(Function(x, y) x.Order.CompareTo(y.Order))

                            rul.Actions.Sort(Function(x, y) x.Order.CompareTo(y.Order))
                        Next

                        _Serialized = JalneVan.FBFunctions.SerializeToString(CurrentRule)
                        _StreamWriter = New IO.StreamWriter(_FilePath)
                        Try
                            _StreamWriter.Write(_Serialized)
                        Finally
                            _StreamWriter.Close()
                        End Try

                    End If
                End With

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Swaps the selected node with its previous sibling, in the tree and in Order, for rules,
    ''' conditions and actions alike. The previous node is removed and reinserted at the selected
    ''' node's old index.
    ''' </summary>
    Private Sub m_UpButton_Click(sender As Object, e As EventArgs) Handles m_UpButton.Click

        'Move the selected rule up.
        If TypeOf m_RuleTree.SelectedNode.Tag Is Rule Then
            If Not m_RuleTree.SelectedNode.PrevNode Is Nothing Then
                Dim Rule1Obj As Rule = CType(m_RuleTree.SelectedNode.Tag, Rule)
                Dim Rule1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Rule1NodeIndex As Integer
                Dim Rule2Node As TreeNode = Rule1Node.PrevNode
                Dim Rule2Obj As Rule = CType(Rule1Node.PrevNode.Tag, Rule)
                Rule1NodeIndex = Rule1Node.Index
                Rule2Node.Remove()
                Rule1Node.Parent.Nodes.Insert(Rule1NodeIndex, Rule2Node)
                ' The selected item takes the previous item's Order, and the previous item gets
                ' that value plus 1. For example, A Order 1 and B Order 2 with B selected give B 1
                ' and A 2.
                Rule1Obj.Order = Rule2Obj.Order
                Rule2Obj.Order = Rule1Obj.Order + 1
                ' After the swap, the moved node sits right after the selection, so this branch
                ' always runs. Selecting it and then selecting back fires AfterSelect twice, which
                ' resets the up and down buttons for the new position.
                If m_RuleTree.SelectedNode.NextNode IsNot Nothing Then
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.NextNode
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.PrevNode
                End If
            End If

            'On condtions.
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is ICondition Then
            If Not m_RuleTree.SelectedNode.PrevNode Is Nothing Then
                Dim Condition1Obj As ICondition = CType(m_RuleTree.SelectedNode.Tag, ICondition)
                Dim Condition1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Condition1NodeIndex As Integer
                Dim Condition2Node As TreeNode = Condition1Node.PrevNode
                Dim Condition2Obj As ICondition = CType(Condition1Node.PrevNode.Tag, ICondition)
                Condition1NodeIndex = Condition1Node.Index
                Condition2Node.Remove()
                Condition1Node.Parent.Nodes.Insert(Condition1NodeIndex, Condition2Node)
                Condition1Obj.Order = Condition2Obj.Order
                Condition2Obj.Order = Condition1Obj.Order + 1
                If m_RuleTree.SelectedNode.NextNode IsNot Nothing Then
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.NextNode
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.PrevNode
                End If
            End If

            'On actions.
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is IAction Then
            If Not m_RuleTree.SelectedNode.PrevNode Is Nothing Then
                Dim Action1Obj As IAction = CType(m_RuleTree.SelectedNode.Tag, IAction)
                Dim Action1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Action1NodeIndex As Integer
                Dim Action2Node As TreeNode = Action1Node.PrevNode
                Dim Action2Obj As IAction = CType(Action1Node.PrevNode.Tag, IAction)
                Action1NodeIndex = Action1Node.Index
                Action2Node.Remove()
                Action1Node.Parent.Nodes.Insert(Action1NodeIndex, Action2Node)
                Action1Obj.Order = Action2Obj.Order
                Action2Obj.Order = Action1Obj.Order + 1
                If m_RuleTree.SelectedNode.NextNode IsNot Nothing Then
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.NextNode
                    m_RuleTree.SelectedNode = m_RuleTree.SelectedNode.PrevNode
                End If
            End If
        End If
        m_RuleTree.Focus()
    End Sub

    ''' <summary>
    ''' Swaps the selected node with its next sibling, in the tree and in Order. The next node's
    ''' index is read before removal. For example, A at 0 and B at 1: removing A shifts B to 0, and
    ''' inserting A at 1 puts it after B.
    ''' </summary>
    Private Sub m_DownButton_Click(sender As Object, e As EventArgs) Handles m_DownButton.Click


        If TypeOf m_RuleTree.SelectedNode.Tag Is Rule Then
            If Not m_RuleTree.SelectedNode.NextNode Is Nothing Then

                Dim Rule1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Rule1Obj As Rule = CType(Rule1Node.Tag, Rule)
                Dim Rule1NodeIndex As Integer
                Dim Rule2Node As TreeNode = m_RuleTree.SelectedNode.NextNode
                Dim Rule2Obj As Rule = CType(Rule2Node.Tag, Rule)
                Rule1NodeIndex = Rule2Node.Index
                Rule1Node.Remove()
                Rule2Node.Parent.Nodes.Insert(Rule1NodeIndex, Rule1Node)
                ' Reselecting the moved node keeps it selected after the remove and insert, and
                ' fires AfterSelect to update the buttons.
                m_RuleTree.SelectedNode = Rule1Node
                ' The next item takes the selected item's Order, and the selected item gets that
                ' value plus 1, mirroring the up move.
                Rule2Obj.Order = Rule1Obj.Order
                Rule1Obj.Order = Rule2Obj.Order + 1
            End If
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is ICondition Then
            If Not m_RuleTree.SelectedNode.NextNode Is Nothing Then

                Dim Condition1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Condition1Obj As ICondition = CType(Condition1Node.Tag, ICondition)
                Dim Condition1NodeIndex As Integer
                Dim Condition2Node As TreeNode = m_RuleTree.SelectedNode.NextNode
                Dim Condition2Obj As ICondition = CType(Condition2Node.Tag, ICondition)
                Condition1NodeIndex = Condition2Node.Index
                Condition1Node.Remove()
                Condition2Node.Parent.Nodes.Insert(Condition1NodeIndex, Condition1Node)
                m_RuleTree.SelectedNode = Condition1Node
                Condition2Obj.Order = Condition1Obj.Order
                Condition1Obj.Order = Condition2Obj.Order + 1
            End If
        ElseIf TypeOf m_RuleTree.SelectedNode.Tag Is IAction Then
            If Not m_RuleTree.SelectedNode.NextNode Is Nothing Then

                Dim Action1Node As TreeNode = m_RuleTree.SelectedNode
                Dim Action1Obj As IAction = CType(Action1Node.Tag, IAction)
                Dim Action1NodeIndex As Integer
                Dim Action2Node As TreeNode = m_RuleTree.SelectedNode.NextNode
                Dim Action2Obj As IAction = CType(Action2Node.Tag, IAction)
                Action1NodeIndex = Action2Node.Index
                Action1Node.Remove()
                Action2Node.Parent.Nodes.Insert(Action1NodeIndex, Action1Node)
                m_RuleTree.SelectedNode = Action1Node
                Action2Obj.Order = Action1Obj.Order
                Action1Obj.Order = Action2Obj.Order + 1
            End If
        End If
        m_RuleTree.Focus()
    End Sub

    ''' <summary>
    ''' Sets a node's icon by a key made from ShortDescription with spaces turned into underscores;
    ''' for example, "Check Value" gives "Check_Value". Each key's image is added to imglist only
    ''' once, and every node with that description shares it.
    ''' </summary>
    Private Sub AddAndAssignCustomImage(node As TreeNode, IRRB As IRoutingRulesBase)

        Dim Key As String = IRRB.ShortDescription.Replace(" ", "_")

        If imglist.Images.ContainsKey(Key) = False Then
            imglist.Images.Add(Key, IRRB.Image16x16)
        End If

        node.SelectedImageKey = Key
        node.ImageKey = Key

    End Sub

    ''' <summary>
    ''' Uses the same key scheme, but adds the image to m_TreeImages16 and returns the key instead
    ''' of setting it on a node.
    ''' </summary>
    Private Function CustomImageKey(IRRB As IRoutingRulesBase) As String
        Dim Key As String = IRRB.ShortDescription.Replace(" ", "_")

        If Me.m_TreeImages16.Images.ContainsKey(Key) = False Then
            Me.m_TreeImages16.Images.Add(Key, IRRB.Image16x16)

        End If

        Return Key

    End Function

    Private Sub updateOrder() '' to update order for condition /action in global rules object 
        Dim OrderCounter As Integer = 1 ''initial order value of first rule
        For Each rle As Rule In m_Rules
            rle.Order = OrderCounter
            Dim CondOrder As Integer = 1
            For Each cnd As ICondition In rle.Conditions

            Next
        Next
    End Sub

#Region "Add Custom bmp file routing rules"
    ''' <summary>
    ''' InitializeComponent must run first, because it creates m_RuleTree and the other controls
    ''' used below.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        m_RuleTree.ImageList = imglist



        ' Added first, so this image takes index 0, the index used by the root node.
        imglist.Images.Add("Rule2_16x16", My.Resources.ARR_Rules)

        ' Added second, so this image takes index 1, the index used by rule nodes in LoadRule and
        ' the add handler.
        imglist.Images.Add("Rule_16x16", My.Resources.ARR_Rule)

    End Sub
#End Region
End Class
