' Three designer extensions turn folder import, recycle bin cleaner and secure stencils into route
' steps and routing rules. Each stencil keeps its configuration as a serialized Rule in its
' RuleData string. Property and export/import requests deserialize that string, work on the first
' matching action and serialize the rule back. Compiling expects this order:
' Compiler_Restore_RouteStep creates the step, Compiler_Intialize_RouteStep sets it up,
' Compiler_Build_RouteStep_ChildConnection runs once per outgoing connection and records state in
' instance fields, and Compiler_Finalize_RouteStep checks that state and adds rules.
' ConnectionAddBeforeRequest enforces the same outgoing-connection limits while the user draws.
Imports JalneVan.Conditions
Imports JalneVan.Actions
Imports JalneVan.StencilExtensions
Imports DiagramDesigner
Imports System.ComponentModel
Imports DiagramDesigner.Resources
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Linq

Namespace StencilExtensions

#Region "Folder Import Stencil"

    ''' <summary>
    ''' Extension for the folder import stencil, which compiles to one rule that runs the configured
    ''' import and then moves to the single child step.
    ''' </summary>
    Friend Class FolderImportStencilExt
        Inherits ARRStencil_ExtensionClass

        ''' <summary>
        ''' Stencil whose RuleData and TitleText this class reads when compiling and writes when the
        ''' properties dialog is confirmed.
        ''' </summary>
        Private m_FolderImportStencil As DiagramDesigner.FolderImport

        Public Property FolderImportStencil() As DiagramDesigner.FolderImport
            Get
                Return m_FolderImportStencil
            End Get
            Set(value As DiagramDesigner.FolderImport)
                m_FolderImportStencil = value
            End Set
        End Property

        ''' <summary>
        ''' Number of outgoing connections reported during the build pass;
        ''' Compiler_Finalize_RouteStep rejects zero.
        ''' </summary>
        Private _Children As Integer = 0
        ''' <summary>
        ''' Child step of the most recently reported connection, used as the MoveToStep target in
        ''' Compiler_Finalize_RouteStep.
        ''' </summary>
        Private _ChildRS As RouteStep

        Public Sub New(ByVal FolderImportStencil As DiagramDesigner.FolderImport)
            m_FolderImportStencil = FolderImportStencil
        End Sub

        ''' <summary>
        ''' Only records the connection here; the rule is built in Compiler_Finalize_RouteStep once
        ''' every connection has been counted.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
            'this is ok because we have a finalize that will check for it
            _Children += 1
            _ChildRS = ChildRS
        End Sub

        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            ' With no outgoing connection there is no step to move to, so compiling stops here
            ' before _ChildRS is read.
            If (_Children = 0) Then
                Throw New Exception("Folder Import Stencil must have one out-going connection.")
            End If

            Dim NewTaskRule = New Rule()
            Dim rCondition = New AlwaysTrue()
            rCondition.Order = 1
            NewTaskRule.Conditions.Add(rCondition)

            'get the action
            Dim action As JalneVan.Actions.FolderImport = Nothing
            Dim nRule As New Rule()
            ' Empty RuleData means the properties dialog was never confirmed, so action stays
            ' Nothing and the check below throws.
            If Not String.IsNullOrEmpty(Me.FolderImportStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.FolderImportStencil.RuleData, nRule.GetType()), Rule)
                ' Only the first action is examined; a stored rule whose first action is of
                ' another type counts as unconfigured.
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.FolderImport Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.FolderImport)
                End If
            End If
            If (action Is Nothing) Then
                Throw New Exception("Folder Import Stencil has not been configured.")
            End If
            ' Order 1 places the import ahead of the MoveToStep at Order 2, so the document leaves
            ' the step only after the import action.
            action.Order = 1
            NewTaskRule.Actions.Add(action)

            'add move to step
            Dim ma = New MoveToStep
            ' Uses the step recorded by the last child connection; the connection limit in
            ' ConnectionAddBeforeRequest makes that the only child.
            ma.ToStepNumber = _ChildRS.StepNumber
            ma.Order = 2
            NewTaskRule.Actions.Add(ma)
            ' Runs only when a document enters the step.
            NewTaskRule.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            NewTaskRule.Order = 1
            NewTaskRule.Name = "Folder Import Rule"
            Rules.Add(NewTaskRule)
        End Sub


        ''' <summary>
        ''' Sets the step's UserID to -999, the same value every stencil in this file assigns.
        ''' </summary>
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' Creates the step named after the stencil title, falling back to "Folder Import" when the
        ''' title is empty or Nothing.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As New JalneVan.RouteStep
            RS.Name = m_FolderImportStencil.TitleText
            If (String.IsNullOrEmpty(RS.Name)) Then
                RS.Name = "Folder Import"
            End If
            Return RS
        End Function

        ''' <summary>
        ''' Cancels drawing a new connection when the source item already has an outgoing connection
        ''' on the canvas.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
            'can only have one connection, if the source has a connection, do not let them draw it.

            Dim fromItem As DesignerItem = Nothing
            fromItem = conn.Source.ParentDesignerItem

            If (fromItem IsNot Nothing) Then
                Dim RuleSetCount As Integer = 0
                ' Expects the item to sit directly on a DesignerCanvas, because all connections
                ' are read from that canvas's children.
                Dim canvasParent = CType(fromItem.Parent, DesignerCanvas)
                ' Counts canvas connections whose source belongs to fromItem; for example, one
                ' existing connection gives 1 > 0, so the new one is cancelled.
                RuleSetCount = canvasParent.Children.OfType(Of Connection)().Where(Function(x) (x.Source.ParentDesignerItem Is fromItem)).Count
                If (RuleSetCount > 0) Then
                    System.Windows.Forms.MessageBox.Show("Folder Import Stencil can have only one out-going connection.")
                    e.Cancel = True
                End If
            End If
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
        End Sub

        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As CancelEventArgs)
        End Sub

        ''' <summary>
        ''' Loads or creates the FolderImport action, shows its configuration form, and on OK stores
        ''' the whole rule back in RuleData.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
            Dim action As JalneVan.Actions.FolderImport = Nothing
            Dim nRule As New Rule()
            If Not String.IsNullOrEmpty(Me.FolderImportStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.FolderImportStencil.RuleData, nRule.GetType()), Rule)
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.FolderImport Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.FolderImport)
                End If
            End If
            ' A new action is appended to nRule so that the serialization below includes it.
            If (action Is Nothing) Then
                action = New JalneVan.Actions.FolderImport
                nRule.Actions.Add(action)
            End If

            ' Title goes in before the form is shown and is read back after OK, so a title edited
            ' in the dialog reaches the stencil.
            action.Context = Me.Context
            action.Title = Me.FolderImportStencil.TitleText
            Dim UserControl As System.Windows.Forms.UserControl = action.ConfigScreen
            Dim fEditForm As System.Windows.Forms.Form = FBFunctions.GetEditForm(UserControl, "Folder Import")
            fEditForm.Icon = FBFunctions.CreateIcon(action.Image16x16)
            Dim dr As System.Windows.Forms.DialogResult = fEditForm.ShowDialog
            If (dr = System.Windows.Forms.DialogResult.OK) Then
                ' ConfigSave must copy the control values into the action before nRule is
                ' serialized; otherwise the old settings would be stored.
                action.ConfigSave(UserControl)
                Me.FolderImportStencil.RuleData = FBFunctions.SerializeToString(nRule)
                Me.FolderImportStencil.TitleText = action.Title
                ' Marks the item changed. On Cancel nothing is written and the stencil keeps its
                ' previous RuleData.
                dItem.IsDirty = True
            End If
        End Sub

    End Class
#End Region


#Region "RecycleBinCleaner Stencil"
    ''' <summary>
    ''' Public extension for the recycle bin cleaner stencil. Unlike the other two classes, it
    ''' builds its move rules per connection, choosing a Success or Exception branch for each.
    ''' </summary>
    <CLSCompliant(False)>
    Public Class RecycleBinCleanerStencilExt
        Inherits ARRStencil_ExtensionClass


        ''' <summary>
        ''' Stencil holding the TitleText, RuleData, SendErrorEmail and ToEmail values used while
        ''' compiling.
        ''' </summary>
        Private m_RecycleBinCleanerStencil As DiagramDesigner.RecycleBinCleaner

        Public Sub New(ByVal RecycleBinCleanerStencil As DiagramDesigner.RecycleBinCleaner)
            m_RecycleBinCleanerStencil = RecycleBinCleanerStencil
        End Sub

        ''' <summary>
        ''' _Children counts connections, _ChildRS is the last child step, and the two flags record
        ''' whether a Success or an Exception branch was seen.
        ''' </summary>
        Private _Children As Integer = 0
        Private _ChildRS As RouteStep = Nothing
        Private _Success As Boolean = False
        Private _Exception As Boolean = False

        ''' <summary>
        ''' Builds a move rule for each connection as it is reported; selector 0 is the branch
        ''' labelled "Success" and selector 1 the branch labelled "Exception" in
        ''' ConnectionAddBeforeRequest.
        ''' </summary>
        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
            'this is ok because we have a finalize that will check for it
            _Children += 1
            _ChildRS = ChildRS

            ' Success branch: an unconditional move to the child step at rule Order 3, so it comes
            ' after the base rule (1) and the exception rule (2).
            If ChildConnection.YesNoComboSelector = 0 Then
                _Success = True
                Dim NewTaskRule1 As New Rule

                NewTaskRule1.Conditions.Add(New JalneVan.Conditions.AlwaysTrue())

                Dim ma = New MoveToStep
                ma.Order = 2
                ma.ToStepNumber = _ChildRS.StepNumber
                NewTaskRule1.Actions.Add(ma)

                NewTaskRule1.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
                NewTaskRule1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                NewTaskRule1.Order = 3
                NewTaskRule1.Name = "Recycle Bin Cleaner Move to Step Rule"
                Rules.Add(NewTaskRule1)
            ElseIf ChildConnection.YesNoComboSelector = 1 Then
                _Exception = True
                Dim NewTaskRule1 As New Rule
                Dim tc As New TermCondition
                Dim ma = New MoveToStep
                Dim sv As New JalneVan.Actions.SetVariable

                tc.LeftTerm = New DocumentTerm() With {.ItemName = "STATUS"}
                ' The Recycled enum value is converted to its integer text so the numeric
                ' comparison receives a literal number.
                tc.RightTerm = New LiteralTerm() With {.LiteralValue = CInt(FBEnumerations.DocumentStatus.Recycled).ToString, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric}
                tc.C_Operator = TermCondition.TermConditionOperator.EqualsNumeric
                sv.ContextIndex = 6
                sv.VariableName = "FBAUTOMATION_FAILUREMESSAGE"
                ' Message template with route display name and document ID placeholders; the same
                ' text is reused as the email body below.
                sv.Term = New VBScriptTerm() With {.VBScriptText = """{Route.DisplayName} process has failed to delete a document with Document ID: {Document.ID}""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.[String]}
                sv.Order = 1


                ma.Order = 3
                ma.ToStepNumber = _ChildRS.StepNumber

                NewTaskRule1.Conditions.Add(tc)

                ' When error email is enabled, a SendEmail action at Order 2 sits between Order 1
                ' and the move at Order 3.
                If (Me.m_RecycleBinCleanerStencil.SendErrorEmail) Then
                    Dim sLit As New LiteralTerm() With {.LiteralValue = Me.m_RecycleBinCleanerStencil.ToEmail, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.[String]}
                    Dim sSubjectVBS As New VBScriptTerm() With {.VBScriptText = """JalneVan Automation {Route.DisplayName} RecycleBinCleaner Error has Occurred""", .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.[String]}
                    ' Copies the failure message script text into a separate term object for the
                    ' email body.
                    Dim sbodyVBS As VBScriptTerm = New VBScriptTerm() With {.VBScriptText = DirectCast(sv.Term, VBScriptTerm).VBScriptText, .EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String}
                    Dim se As New Actions.SendEmail() With {.Order = 2, .ToEmail = sLit, .Subject = sSubjectVBS, .Body = sbodyVBS}
                    se.IncludeItems = New List(Of String)
                    se.IncludeItems.Add("URL Link to Document")
                    NewTaskRule1.Actions.Add(se)
                End If
                ' The move is added after any email, so the action list follows the Order values.
                NewTaskRule1.Actions.Add(ma)

                NewTaskRule1.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
                NewTaskRule1.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                NewTaskRule1.Order = 2
                NewTaskRule1.Name = "Recycle Bin Cleaner Move to Step Rule"
                Rules.Add(NewTaskRule1)
            End If
        End Sub


        ''' <summary>
        ''' Checks the connections recorded during the build pass, then adds the base cleaner rule
        ''' at Order 1 and writes it back to RuleData.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            If (Not _Success) Then
                Throw New Exception("Recycle Bin Cleaner must have one connection set to Success.")
            End If

            ' Allows one or two connections; for example, Success plus Exception gives 2 and
            ' passes, while a third connection throws.
            If (_Children < 1 Or _Children > 2) Then
                Throw New Exception("Recycle Bin Cleaner Stencil must have one or two out-going connections.")
            End If

            If (_ChildRS Is Nothing) Then
                Throw New Exception("Recycle Bin Cleaner Stencil could not find RouteStep for child connection.")
            End If

            'get the action
            Dim BaseRule As New Rule
            Dim action As RecycleBinCleanerAction = Nothing
            If Not String.IsNullOrEmpty(Me.m_RecycleBinCleanerStencil.RuleData) Then
                BaseRule = DirectCast(FBFunctions.DeserializeFromString(Me.m_RecycleBinCleanerStencil.RuleData, GetType(Rule)), Rule)
                ' Searches all stored actions for the first RecycleBinCleanerAction, not just
                ' index 0 as the other stencils do.
                action = DirectCast(BaseRule.Actions.FirstOrDefault(Function(a As Action) TypeOf a Is RecycleBinCleanerAction), RecycleBinCleanerAction)
                action.Order = 1
            Else
                action = New RecycleBinCleanerAction
                action.Order = 1
            End If
            action.Context = Me.Context
            ' AlwaysTrue makes the base rule fire on every entry into the step.
            BaseRule.Conditions.Add(New JalneVan.Conditions.AlwaysTrue())
            ' Skips the add when the action already came from BaseRule's own list, so it is not
            ' stored twice.
            If Not BaseRule.Actions.Contains(action) Then
                BaseRule.Actions.Add(action)
            End If
            ' The rule, including the condition just added and the action's new Order and Context,
            ' is serialized back into the stencil.
            Me.m_RecycleBinCleanerStencil.RuleData = FBFunctions.SerializeToString(BaseRule)
            If (action Is Nothing) Then
                Throw New Exception("Recycle Bin Cleaner Stencil has not been configured.")
            End If

            BaseRule.EvaluationType = FBEnumerations.RoutingRuleEvaluationType.And
            BaseRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            BaseRule.Order = 1
            BaseRule.Name = "Recycle Bin Cleaner Rule"
            Rules.Add(BaseRule)
        End Sub


        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' Creates the step named after the stencil title, falling back to "Recycle Bin Cleaner"
        ''' when the title is empty or Nothing.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As New JalneVan.RouteStep
            RS.Name = m_RecycleBinCleanerStencil.TitleText
            If (String.IsNullOrEmpty(RS.Name)) Then
                RS.Name = "Recycle Bin Cleaner"
            End If

            Return RS
        End Function

        ''' <summary>
        ''' Allows up to two outgoing connections: one existing connection gives 1, which passes,
        ''' and two give 2 &gt; 1, which cancels.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
            'can have at most two connections, if the source already has two, do not let them draw it.

            Dim fromItem As DesignerItem = Nothing
            fromItem = conn.Source.ParentDesignerItem

            ' Any failure while finding the canvas or counting connections shows a message and
            ' cancels the connection.
            Try
                If (fromItem IsNot Nothing) Then
                    Dim RuleSetCount As Integer = 0
                    Dim canvasParent = CType(fromItem.Parent, DesignerCanvas)
                    RuleSetCount = canvasParent.Children.OfType(Of Connection)().Where(Function(x) (x.Source.ParentDesignerItem Is fromItem)).Count
                    If (RuleSetCount > 1) Then
                        System.Windows.Forms.MessageBox.Show("Recycle Bin Cleaner Stencil can have only one or two out-going connections.")
                        e.Cancel = True
                    End If
                End If

            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("Canvas not found")
                e.Cancel = True
            End Try
            ' Runs even when the connection was cancelled. Shows the Yes/No selector with
            ' Success/Exception labels, whose choice becomes YesNoComboSelector at compile time.
            conn.YesNoComboVisible = System.Windows.Visibility.Visible
            conn.YesComboText = "Success"
            conn.NoComboText = "Exception"
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
        End Sub

        ''' <summary>
        ''' A new stencil gets a default title and a rule with a fresh RecycleBinCleanerAction, so
        ''' compiling finds an action without any dialog.
        ''' </summary>
        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
            Me.m_RecycleBinCleanerStencil.TitleText = "Recycle Bin Cleaner"
            Dim RuleBase As New Rule
            RuleBase.Actions.Add(New RecycleBinCleanerAction())
            Me.m_RecycleBinCleanerStencil.RuleData = FBFunctions.SerializeToString(RuleBase)
            dItem.IsDirty = True
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As CancelEventArgs)
        End Sub

        ''' <summary>
        ''' No configuration dialog; the action stored by DesignerItemAddRequest is used as is.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
        End Sub
    End Class

#End Region

#Region "Secure Stencil"

    ''' <summary>
    ''' Extension for the secure stencil. It adds export/import handling so the Secure action can
    ''' act on its stored settings when a diagram is exported or imported.
    ''' </summary>
    Friend Class SecureStencilExt
        Inherits ARRStencil_ExtensionClass
        Implements IARRStencil_ExportImport

        Private m_SecureStencil As DiagramDesigner.Secure

        Public Property SecureStencil() As DiagramDesigner.Secure
            Get
                Return m_SecureStencil
            End Get
            Set(value As DiagramDesigner.Secure)
                m_SecureStencil = value
            End Set
        End Property

        ''' <summary>
        ''' Connection count and last child step recorded during the build pass and checked in
        ''' Compiler_Finalize_RouteStep.
        ''' </summary>
        Private _Children As Integer = 0
        Private _ChildRS As RouteStep = Nothing

        Public Sub New(ByVal SecureStencil As DiagramDesigner.Secure)
            m_SecureStencil = SecureStencil
        End Sub

        Public Overrides Sub Compiler_Build_RouteStep_ChildConnection(ByVal RS As RouteStep, ByVal Rules As List(Of Rule), ByVal ChildConnection As Connection, ByVal Child As DesignerItem, ByVal ChildRS As RouteStep)
            'this is ok because we have a finalize that will check for it
            _Children += 1
            _ChildRS = ChildRS
        End Sub

        ''' <summary>
        ''' Requires exactly one connection, then adds the Secure rule (skipped in debug mode) and
        ''' always adds a leave rule that moves to the child.
        ''' </summary>
        Public Overrides Sub Compiler_Finalize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            If (_Children <> 1) Then
                Throw New Exception("Secure Stencil can have only one out-going connection.")
            End If

            If (_ChildRS Is Nothing) Then
                Throw New Exception("Secure Stencil could not find RouteStep for child connection.")
            End If

            ' The stencil's parent is its DesignerItem, whose parent is the canvas that carries
            ' the DebugMode flag.
            Dim diagram As DesignerCanvas = CType(CType(Me.SecureStencil.Parent, DesignerItem).Parent, DesignerCanvas)
            ' In debug mode the Secure action is neither loaded nor checked, so an unconfigured
            ' stencil still compiles.
            If Not diagram.DebugMode Then
                'Secure Only Rule
                Dim NewTaskRule = New Rule()
                Dim rCondition = New AlwaysTrue()
                rCondition.Order = 1
                NewTaskRule.Conditions.Add(rCondition)

                'get the action
                Dim action As JalneVan.Actions.Secure = Nothing
                Dim nRule As New Rule()
                If Not String.IsNullOrEmpty(Me.SecureStencil.RuleData) Then
                    nRule = DirectCast(FBFunctions.DeserializeFromString(Me.SecureStencil.RuleData, nRule.GetType()), Rule)
                    If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.Secure Then
                        action = DirectCast(nRule.Actions(0), JalneVan.Actions.Secure)
                    End If
                End If
                If (action Is Nothing) Then
                    Throw New Exception("Secure Stencil has not been configured.")
                End If
                action.Order = 1
                NewTaskRule.Actions.Add(action)

                NewTaskRule.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
                NewTaskRule.Order = 1
                NewTaskRule.Name = "Secure Rule"
                Rules.Add(NewTaskRule)
            End If

            'LEAVE task rule
            Dim LeaveTask = New Rule()
            Dim rLeaveCondition = New AlwaysTrue()
            LeaveTask.Conditions.Add(rLeaveCondition)
            Dim mt = New MoveToStep

            mt.ToStepNumber = _ChildRS.StepNumber
            LeaveTask.Actions.Add(mt)

            LeaveTask.RunWhen = JalneVan.FBEnumerations.RoutingRuleRunWhen.OnEnterStepOnly
            LeaveTask.Order = 2
            LeaveTask.Name = "Leave Rule"
            Rules.Add(LeaveTask)
        End Sub
        Public Overrides Sub Compiler_Intialize_RouteStep(ByVal RS As RouteStep, ByVal Rules As System.Collections.Generic.List(Of Rule))
            RS.UserID = -999
        End Sub

        ''' <summary>
        ''' Uses the title as the step name with no default, so the name stays empty when no title
        ''' is set.
        ''' </summary>
        Public Overrides Function Compiler_Restore_RouteStep() As RouteStep
            Dim RS As New JalneVan.RouteStep
            RS.Name = m_SecureStencil.TitleText
            Return RS
        End Function

        ''' <summary>
        ''' Same one-connection limit as the folder import stencil, counted from the canvas's
        ''' existing connections.
        ''' </summary>
        Public Overrides Sub ConnectionAddBeforeRequest(ByVal conn As Connection, ByVal e As CancelEventArgs)
            'can only have one connection, if the source has a connection, do not let them draw it.

            Dim fromItem As DesignerItem = Nothing
            fromItem = conn.Source.ParentDesignerItem

            If (fromItem IsNot Nothing) Then
                Dim RuleSetCount As Integer = 0
                Dim canvasParent = CType(fromItem.Parent, DesignerCanvas)
                RuleSetCount = canvasParent.Children.OfType(Of Connection)().Where(Function(x) (x.Source.ParentDesignerItem Is fromItem)).Count
                If (RuleSetCount > 0) Then
                    System.Windows.Forms.MessageBox.Show("Secure Action can only have one out-going connections. Please delete one to redraw.")
                    e.Cancel = True
                Else
                    'do nothing for now
                End If
            Else
                'do nothing for now
            End If
        End Sub

        Public Overrides Sub ConnectionPropertiesRequest(ByVal conn As Connection)
        End Sub

        Public Overrides Sub DesignerItemAddRequest(ByVal dItem As DesignerItem, ByVal e As DesignerItemEventArgs)
        End Sub

        Public Overrides Sub DesignerItemDeleteRequest(ByVal dItem As DesignerItem, ByVal e As CancelEventArgs)
        End Sub

        ''' <summary>
        ''' Same load-or-create, dialog and save sequence as the folder import stencil, with the
        ''' action's ShortDescription as the form caption.
        ''' </summary>
        Public Overrides Sub DesignerItemPropertiesRequest(ByVal dItem As DesignerItem)
            Dim action As JalneVan.Actions.Secure = Nothing
            Dim nRule As New Rule()
            If Not String.IsNullOrEmpty(Me.SecureStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.SecureStencil.RuleData, nRule.GetType()), Rule)
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.Secure Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.Secure)
                End If
            End If
            If (action Is Nothing) Then
                action = New JalneVan.Actions.Secure
                nRule.Actions.Add(action)
            End If

            action.Context = Me.Context
            action.TitleText = SecureStencil.TitleText
            Dim UserControl As System.Windows.Forms.UserControl = action.ConfigScreen
            Dim fEditForm As System.Windows.Forms.Form = FBFunctions.GetEditForm(UserControl, action.ShortDescription)
            fEditForm.Icon = FBFunctions.CreateIcon(action.Image16x16)
            Dim dr As System.Windows.Forms.DialogResult = fEditForm.ShowDialog
            If (dr = System.Windows.Forms.DialogResult.OK) Then
                action.ConfigSave(UserControl)
                Me.SecureStencil.RuleData = FBFunctions.SerializeToString(nRule)
                Me.SecureStencil.TitleText = action.TitleText
                dItem.IsDirty = True
            Else

            End If
        End Sub


        ''' <summary>
        ''' Lets an existing Secure action prepare its settings for export, then serializes the rule
        ''' so those changes are kept; nothing happens when no action is stored.
        ''' </summary>
        Public Sub DesignerItemExportRequest(ByVal dItem As DesignerItem) Implements IARRStencil_ExportImport.DesignerItemExportRequest
            Dim action As JalneVan.Actions.Secure = Nothing
            Dim nRule As New Rule()
            If Not String.IsNullOrEmpty(Me.SecureStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.SecureStencil.RuleData, nRule.GetType()), Rule)
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.Secure Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.Secure)
                End If
            End If
            If (action IsNot Nothing) Then
                action.Context = Me.Context
                action.ExportRequest()
                Me.SecureStencil.RuleData = FBFunctions.SerializeToString(nRule)
            End If
        End Sub

        ''' <summary>
        ''' Passes the error collection and item ID to the stored action. RuleData is not rewritten
        ''' here.
        ''' </summary>
        Public Sub DesignerItemImportRequest(dItem As DesignerItem, lineItems As ImportErrorLineItemCollection) Implements IARRStencil_ExportImport.DesignerItemImportRequest
            Dim action As JalneVan.Actions.Secure = Nothing
            Dim nRule As New Rule()
            If Not String.IsNullOrEmpty(Me.SecureStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.SecureStencil.RuleData, nRule.GetType()), Rule)
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.Secure Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.Secure)
                End If
            End If
            If (action IsNot Nothing) Then
                action.Context = Me.Context
                action.ImportRequest(lineItems, dItem.ID)
            End If
        End Sub

        ''' <summary>
        ''' Lets the action resolve one import error line. RuleData is rewritten even without an
        ''' action; for example, empty RuleData becomes a serialized empty Rule.
        ''' </summary>
        Public Sub DesignerItemImportResolveRequest(dItem As DesignerItem, ili As ImportErrorLineItem) Implements IARRStencil_ExportImport.DesignerItemImportResolveRequest
            Dim action As JalneVan.Actions.Secure = Nothing
            Dim nRule As New Rule()
            If Not String.IsNullOrEmpty(Me.SecureStencil.RuleData) Then
                nRule = DirectCast(FBFunctions.DeserializeFromString(Me.SecureStencil.RuleData, nRule.GetType()), Rule)
                If nRule IsNot Nothing AndAlso nRule.Actions.Count > 0 AndAlso TypeOf nRule.Actions(0) Is JalneVan.Actions.Secure Then
                    action = DirectCast(nRule.Actions(0), JalneVan.Actions.Secure)
                End If
            End If
            If (action IsNot Nothing) Then
                action.Context = Me.Context
                action.ImportResolveRequest(ili)
            End If
            Me.SecureStencil.RuleData = FBFunctions.SerializeToString(nRule)
        End Sub

    End Class


#End Region


End Namespace
