' Edits one routing-rule condition made of a left term, an operator and a right term, and keeps
' the two term editors and the operator combo in step. Each term editor raises a before-edit
' event, which locks the other parts and bolds its label, and an after-edit event, which unlocks
' parts based on the left term's state. The operator list is rebuilt by UpdateOperators when the
' left term's evaluated type changes or a list term is chosen on the right, and
' m_LeftTermEvalTypeSave holds the last seen left type for that check. DataValidate is the final
' gate: both terms and an operator must be set, and list terms and list operators must be used
' together.
Namespace Conditions
Public Class TermConditionUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' Evaluated type of the left term as last seen at load or after an edit, or Unknown when there
    ''' is no left term; the left after-edit handler compares against it to decide whether to
    ''' rebuild the operator list.
    ''' </summary>
    Private m_LeftTermEvalTypeSave As FBEnumerations.RoutingRuleTermEvaluationType

    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            ' Both term editors get the same context as this control, so all three work against
            ' one rule context.
            m_Context = value
            Me.LeftTermUC.Context = value
            Me.RightTermUC.Context = value
        End Set
    End Property

    Private Sub TermConditionUC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LeftTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        ' The right label's font is built from the left label's family and size, so both labels
        ' match whatever the left one uses.
        Me.RightTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        Me.LeftTermUC.Enabled = True
        ' With no left term, or a duplicate-file check, the operator and right side stay locked;
        ' for the duplicate check the left after-edit handler fixes the right side to a literal
        ' True.
        If Me.LeftTermUC.Term Is Nothing OrElse TypeOf Me.LeftTermUC.Term Is DuplicateFileCheckTerm Then
            Me.cboOperator.Enabled = False
            Me.RightTermUC.Enabled = False
            m_LeftTermEvalTypeSave = FBEnumerations.RoutingRuleTermEvaluationType.Unknown
        Else
            ' Recording the loaded type means a later edit that keeps the same type does not
            ' rebuild the operator list and reset the loaded selection.
            m_LeftTermEvalTypeSave = Me.LeftTermUC.Term.EvaluatedType
            Me.RightTermUC.Enabled = True
            If Not Me.LeftTermUC.Debugging Then
                ' if debugging, do not allow to enable operators
                Me.cboOperator.Enabled = True
            Else
                Me.cboOperator.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False on the first failed check, with ErrorMessage set and focus moved to the
    ''' control at fault. Checks run in order: left term, right term, operator chosen, then operator
    ''' and term-kind compatibility. ErrorMessage is only assigned on failure.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Dim termConditionOperator As TermCondition.TermConditionOperator

        ' test for null
        If Me.LeftTermUC.Term Is Nothing Then
            ' no term
            ErrorMessage = My.Resources.Routing_Rules_String78
            Me.LeftTermUC.Focus()
            Return False
        End If
        If Me.RightTermUC.Term Is Nothing Then
            ' no term
            ErrorMessage = My.Resources.Routing_Rules_String79
            Me.RightTermUC.Focus()
            Return False
        End If
        If Me.cboOperator.SelectedIndex < 0 Then
            ' no operator
            ErrorMessage = My.Resources.Routing_Rules_String80
            Me.cboOperator.Focus()
            Return False
        End If

        ' check if operator is 'in range' but type of term is not List
        termConditionOperator = CType(Integer.Parse(CType(Me.cboOperator.SelectedValue, String)), TermCondition.TermConditionOperator)
        ' InRange needs a ListTerm on at least one side; for example a string term compared by
        ' InRange to a literal fails here.
        If termConditionOperator = TermCondition.TermConditionOperator.InRange AndAlso Not TypeOf Me.LeftTermUC.Term Is ListTerm AndAlso Not TypeOf Me.RightTermUC.Term Is ListTerm Then
            ErrorMessage = "In operator can only be used with list type of term."
            Me.cboOperator.Focus()
            Return False
        End If

        ' check if type of term is list but have non-list operator 
        If IsListTermOperand() AndAlso IsListOperator() = False Then
            ErrorMessage = "List type term can only be used with list operators (=, In, Contains)."
            Me.cboOperator.Focus()
            Return False
        End If

        ' everything ok then
        Return True
    End Function

    ''' <summary>
    ''' True when either side holds a ListTerm.
    ''' </summary>
    Private Function IsListTermOperand() As Boolean
        Return TypeOf Me.LeftTermUC.Term Is ListTerm OrElse TypeOf Me.RightTermUC.Term Is ListTerm
    End Function

    ''' <summary>
    ''' Reads the operator the same way DataValidate does and reports whether it is one of the three
    ''' operators allowed with list terms.
    ''' </summary>
    Private Function IsListOperator() As Boolean
        Dim termConditionOperator As TermCondition.TermConditionOperator
        termConditionOperator = CType(Integer.Parse(CType(Me.cboOperator.SelectedValue, String)), TermCondition.TermConditionOperator)
        Return termConditionOperator = TermCondition.TermConditionOperator.InRange _
            OrElse termConditionOperator = TermCondition.TermConditionOperator.EqualsString _
            OrElse termConditionOperator = TermCondition.TermConditionOperator.Contains
    End Function

    ''' <summary>
    ''' While the left term is edited its label is bold, and the right term and operator are locked
    ''' so only one part changes at a time.
    ''' </summary>
    Private Sub LeftTermUC_FBEvent_Editing(ByVal sender As Object) Handles LeftTermUC.FBEvent_Before_Edit
        Me.LeftTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Bold)
        Me.RightTermUC.Enabled = False
        Me.cboOperator.Enabled = False
    End Sub

    Private Sub RightTermUC_FBEvent_Editing(ByVal sender As Object) Handles RightTermUC.FBEvent_Before_Edit
        ' Same locking for the right term; the bold font again takes its family and size from the
        ' left label.
        Me.RightTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Bold)
        Me.LeftTermUC.Enabled = False
        Me.cboOperator.Enabled = False
    End Sub

    Private Sub TermUCLeft_FBEvent_After_Edit(ByVal sender As Object) Handles LeftTermUC.FBEvent_After_Edit
        ' After the left edit, both labels go back to regular and the left editor is re-enabled;
        ' what else unlocks depends on the new left term.
        Me.LeftTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        Me.RightTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        Me.LeftTermUC.Enabled = True
        ' Left term cleared: the other parts stay locked and the saved type becomes Unknown, so a
        ' term of any other type chosen next rebuilds the operator list.
        If Me.LeftTermUC.Term Is Nothing Then
            cboOperator.Enabled = False
            RightTermUC.Enabled = False

            Me.m_LeftTermEvalTypeSave = FBEnumerations.RoutingRuleTermEvaluationType.Unknown

        Else
            ' if not debugging is occuring..
            If Not Me.LeftTermUC.Debugging Then
                ' if debugging, do not allow to enable operators
                If TypeOf Me.LeftTermUC.Term Is DuplicateFileCheckTerm Then
                    ' A duplicate-file check gets the default operator list with its first entry
                    ' selected and a fixed Boolean literal "True" on the right, and both stay
                    ' locked so the user cannot change them.
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                    Me.RightTermUC.Term = New LiteralTerm("True", FBEnumerations.RoutingRuleTermEvaluationType.Boolean)
                    Me.RightTermUC.UpdateText()
                    Me.cboOperator.Enabled = False
                    Me.RightTermUC.Enabled = False
                Else
                    ' if new evaluated type is different is then old evaluated type
                    If Me.LeftTermUC.Term.EvaluatedType <> Me.m_LeftTermEvalTypeSave Then
                        'User has selected a new term type, for example, user changed from a SSN term to a DocumentType term. 
                        'If so, need to update the operator list.
                        Me.UpdateOperators(Me.LeftTermUC)
                    End If

                    ' Right side and operator unlock only in this non-duplicate, non-debugging
                    ' branch.
                    Me.RightTermUC.Enabled = True
                    Me.cboOperator.Enabled = True
                End If
            Else
                ' While debugging, the operator stays locked and the right editor keeps the state
                ' the before-edit handler gave it.
                Me.cboOperator.Enabled = False
            End If
            ' The saved type is refreshed in every branch that has a left term, including the
            ' duplicate check and debugging, so the next edit compares against this term.
            Me.m_LeftTermEvalTypeSave = Me.LeftTermUC.Term.EvaluatedType()
        End If
    End Sub

    Private Sub TermUCRight_FBEvent_After_Edit(ByVal sender As Object) Handles RightTermUC.FBEvent_After_Edit
        ' After the right edit both editors unlock; the operator unlocks unless the left term is
        ' debugging.
        Me.LeftTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        Me.RightTermUC.lblDescription.Font = New Drawing.Font(Me.LeftTermUC.lblDescription.Font.FontFamily, Me.LeftTermUC.lblDescription.Font.Size, FontStyle.Regular)
        Me.LeftTermUC.Enabled = True
        Me.RightTermUC.Enabled = True
        ' if not debugging is occuring..
        If Not Me.LeftTermUC.Debugging Then
            ' if debugging, do not allow to enable operators
            Me.cboOperator.Enabled = True
        Else
            Me.cboOperator.Enabled = False
        End If
        ' Only a ListTerm of Object type on the right rebuilds the list, swapping in the list
        ' operators; since that resets the selection to the first entry, the user is told to
        ' choose the operator again.
        If Not Me.RightTermUC.Term Is Nothing AndAlso Me.RightTermUC.Term.EvaluatedType() = FBEnumerations.RoutingRuleTermEvaluationType.Object AndAlso TypeOf Me.RightTermUC.Term Is ListTerm Then
            'User has selected a list term in right operand, for example, fname = &>(. 
            'If so, need to update the operator list.
            Me.UpdateOperators(Me.RightTermUC)
            Windows.Forms.MessageBox.Show("Selecting list term at right operand updates operator list. Please select again.", "Information")
        End If
    End Sub

    ''' <summary>
    ''' Picks an operator enumeration by the term's evaluated type: Date, Numeric and String have
    ''' their own sets, an Object ListTerm gets the list set, and Boolean, Unknown, other Object
    ''' terms and any other type get the default set. Each branch binds the combo to the dataset's
    ''' first table with "Value" and "Display" columns and selects the first row. Does nothing when
    ''' the editor has no term.
    ''' </summary>
    Public Sub UpdateOperators(ByVal term As TermUC)
        If Not term.Term Is Nothing Then
            Select Case term.Term.EvaluatedType()
                Case FBEnumerations.RoutingRuleTermEvaluationType.Boolean
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                Case FBEnumerations.RoutingRuleTermEvaluationType.Date
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperatorDate")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                Case FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperatorNumeric")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                Case FBEnumerations.RoutingRuleTermEvaluationType.Object
                    ' Object-typed terms split on whether the term is a list, so only list terms
                    ' get the list operators.
                    If TypeOf term.Term Is ListTerm Then
                        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperatorList")
                        With cboOperator
                            .ValueMember = "Value"
                            .DisplayMember = "Display"
                            .DataSource = ds.Tables(0)
                            .SelectedIndex = 0
                        End With
                    Else
                        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
                        With cboOperator
                            .ValueMember = "Value"
                            .DisplayMember = "Display"
                            .DataSource = ds.Tables(0)
                            .SelectedIndex = 0
                        End With
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.String
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperatorString")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                Case FBEnumerations.RoutingRuleTermEvaluationType.Unknown
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
                Case Else
                    Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
                    With cboOperator
                        .ValueMember = "Value"
                        .DisplayMember = "Display"
                        .DataSource = ds.Tables(0)
                        .SelectedIndex = 0
                    End With
            End Select
        End If
    End Sub
End Class
End Namespace
