' Stores a name/value pair in the current file's extra data, where both the name and the value
' come from configurable terms evaluated against the routing context. The two terms are persisted
' by packing them into a Rule that holds two ExtendedUpdate actions, numbered 1 and 2. SetTerms
' builds that Rule when the configuration screen is saved, and GetTerms unpacks it before the
' terms are shown, validated or executed. An existing entry with the same name is replaced only
' when Overwrite is set.
Namespace Actions
Public Class OEM_ExtraDataAction
    Inherits Action

    ''' <summary>
    ''' Carries both terms as the ValueTerm of the ExtendedUpdate actions with Order 1 (variable
    ''' name) and Order 2 (value); it is rebuilt on every ConfigSave.
    ''' </summary>
    Private m_TermsRule As Rule
    Private m_VariableTerm As Conditions.Term
    Private m_ValueTerm As Conditions.Term
    Private m_Overwrite As Boolean

    Property TermsRule As Rule
        Get
            Return m_TermsRule
        End Get
        Set(value As Rule)
            m_TermsRule = value
        End Set
    End Property
    Property Overwrite As Boolean
        Get
            Return m_Overwrite
        End Get
        Set(value As Boolean)
            m_Overwrite = value
        End Set
    End Property
    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Dim ctlAction As OEM_ExtraDataActionUC
        ctlAction = UC

        ' The terms are copied from the control first, because SetTerms packs whatever is in these
        ' fields into the new Rule.
        m_VariableTerm = ctlAction.TermUC_Variable.Term
        m_ValueTerm = ctlAction.TermUC_Value.Term
        m_Overwrite = ctlAction.chkOverwrite.Checked

        SetTerms()

        Return True

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim ctlAction As New OEM_ExtraDataActionUC

        ' Unpacks the terms from m_TermsRule when the fields are still empty, so a freshly loaded
        ' action shows its saved terms.
        GetTerms()

        ctlAction.TermUC_Variable.Context = Context
        ctlAction.TermUC_Variable.Term = m_VariableTerm
        ctlAction.TermUC_Value.Context = Context
        ctlAction.TermUC_Value.Term = m_ValueTerm
        ctlAction.chkOverwrite.Checked = m_Overwrite

        Return ctlAction

    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

        Dim oldVariable As String
        Dim newVariable As String
        GetTerms()

        m_VariableTerm.Context = Context
        ' The evaluated variable term, converted to text, becomes the extra data key that existing
        ' entries are matched against.
        oldVariable = m_VariableTerm.Evaluate(Nothing).ToString

        m_ValueTerm.Context = Context
        newVariable = m_ValueTerm.Evaluate(Nothing).ToString
        ' Loads the file's extra data before the search below, so entries that are already stored
        ' can be matched.
        Context.File.ExtraData.Fill()

        ' Takes the first entry whose Variable equals the evaluated name exactly; with none, a new
        ' entry is added under that name.
        Dim edForm As ExtraData = (From ed As ExtraData In Context.File.ExtraData.OfType(Of ExtraData)() Where ed.Variable = oldVariable).FirstOrDefault
        If edForm Is Nothing Then
            edForm = Context.File.ExtraData.AddNew
            edForm.Variable = oldVariable
        Else
            'Don't overwrite
            If m_Overwrite = False Then
                ' An existing entry is left unchanged, and the action still reports a normal
                ' result rather than a failure.
                Return FBEnumerations.RoutingRuleResult.Normal
            End If
        End If
        edForm.Value = newVariable

        ' The new or changed entry is persisted only by this call.
        Context.File.ExtraData.Sync()

        Return FBEnumerations.RoutingRuleResult.Normal

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.FB_Eform_16
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Create  Extra Data and apply them to the current Object"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Create Form Data And Extra Data"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean

        ' Unpacks from the rule first, so an action that has only m_TermsRule set still passes
        ' when both of its ExtendedUpdate actions are present.
        GetTerms()

        If m_VariableTerm Is Nothing Then
            message = "Create Extra Data Validate Error: Variable Name not configured"
            Return False
        End If
        If m_ValueTerm Is Nothing Then
            message = "Create Extra Data Validate Error: Value not configured"
            Return False
        End If

        Return True

    End Function

#Region "private methods"

    ''' <summary>
    ''' Fills only the term fields that are still Nothing, so terms already set by ConfigSave are
    ''' kept; with no rule, both fields stay as they are.
    ''' </summary>
    Private Sub GetTerms()

        If m_TermsRule IsNot Nothing Then
            'fields
            If m_VariableTerm Is Nothing Then
                ' Every action is cast to ExtendedUpdate when its Order matches; if several share
                ' Order 1, the last one wins.
                For Each ac As Action In m_TermsRule.Actions
                    If ac.Order = 1 Then
                        Dim ea As ExtendedUpdate = ac
                        m_VariableTerm = ea.ValueTerm

                    End If
                Next
            End If
            If m_ValueTerm Is Nothing Then
                For Each ac As Action In m_TermsRule.Actions
                    If ac.Order = 2 Then
                        Dim ea As ExtendedUpdate = ac
                        m_ValueTerm = ea.ValueTerm
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub SetTerms()

        ' A new Rule replaces the old one each time, so it holds exactly two actions after every
        ' save.
        m_TermsRule = New Rule

        Dim aaVariableTerm As New ExtendedUpdate
        aaVariableTerm.Order = 1
        aaVariableTerm.ValueTerm = m_VariableTerm
        m_TermsRule.Actions.Add(aaVariableTerm)

        Dim aaValueTerm As New ExtendedUpdate
        aaValueTerm.Order = 2
        aaValueTerm.ValueTerm = m_ValueTerm
        m_TermsRule.Actions.Add(aaValueTerm)

    End Sub

#End Region

End Class

End Namespace
