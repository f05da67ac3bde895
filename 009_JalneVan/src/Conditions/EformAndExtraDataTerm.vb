' Looks up a named value in either the current document's form data or the current file's extra
' data, choosing the source by a stored type index. The name to look up is not fixed: it comes
' from a nested term that is evaluated at run time. The nested terms are stored inside a Rule as
' two ExtendedUpdate actions with orders 1 and 2. SetTerms builds that rule when the settings are
' saved, and GetTerms reads it back before the configuration screen is shown or the term is
' evaluated. A missing value yields the text "NOTFOUND".
Imports System.Web
Namespace Conditions
Public Class EformAndExtraDataTerm
    Inherits Term

    ''' <summary>
    ''' Holds the nested terms as ExtendedUpdate actions: the action with order 1 carries the
    ''' variable term and the action with order 2 carries the second term.
    ''' </summary>
    Private m_TermsRule As Rule
    ''' <summary>
    ''' Evaluated to text that becomes the lookup name; GetTerms fills it from TermsRule only while
    ''' it is still Nothing.
    ''' </summary>
    Private m_VariableTerm As Term
    ''' <summary>
    ''' Written into the order 2 action by SetTerms and read back from it by GetTerms.
    ''' </summary>
    Private m_NotUsedTerm As Term
    'Old value storing purpose.
    Private m_TypeSelIndex As Integer

    Public Property TermsRule() As Rule
        Get
            Return m_TermsRule
        End Get
        Set(ByVal value As Rule)
            m_TermsRule = value
        End Set
    End Property

    Public Property TypeSelIndex() As Integer
        Get
            Return m_TypeSelIndex
        End Get
        Set(value As Integer)
            m_TypeSelIndex = value
        End Set
    End Property

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        ' Copies the chosen term and type index from the control, then rebuilds TermsRule so both
        ' terms are stored in the rule.
        Dim ctl As EformAndExtraDataTermUC = DirectCast(UC, EformAndExtraDataTermUC)
        m_VariableTerm = ctl.TermUC_Variable.Term
        m_TypeSelIndex = ctl.cboType.SelectedIndex
        ' SetTerms replaces TermsRule with a new Rule, so any earlier actions are dropped.
        SetTerms()
        Return True
    End Function


    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim ctl As EformAndExtraDataTermUC = New EformAndExtraDataTermUC
        ' Restores the nested terms from TermsRule first, so a term loaded from storage shows its
        ' saved variable term.
        GetTerms()
        ctl.TermUC_Variable.Context = Me.Context
        ctl.TermUC_Variable.Term = m_VariableTerm
        ctl.cboType.SelectedIndex = m_TypeSelIndex
        Return ctl
    End Function


    Public Overrides Function Evaluate(Argument As Object) As Object
        Me.ValidateContext(ShortDescription)
        GetTerms()
        ' The nested term shares this term's context, so it resolves against the same document and
        ' file.
        m_VariableTerm.Context = Me.Context
        ' Example: if the nested term yields "Amount" and the index is 1, the result is the Value
        ' of the first extra data item whose Variable equals "Amount".
        Dim result = m_VariableTerm.Evaluate(Nothing).ToString
        If m_TypeSelIndex = 0 Then
            ' Fill loads the form data before FindEformData searches it.
            Context.Document.EformData.Fill()
            Dim data As EformData = Context.Document.EformData.FindEformData(result)
            If data IsNot Nothing Then
                Return data.FieldValue
            Else
                Return "NOTFOUND"
            End If
        ElseIf m_TypeSelIndex = 1 Then
            Context.File.ExtraData.Fill()
            ' OfType keeps only ExtraData items; if several share the name, FirstOrDefault returns
            ' the first one.
            Dim data As ExtraData = Context.File.ExtraData.OfType(Of ExtraData)().Where(Function(x) x.Variable = result).FirstOrDefault()
            If data IsNot Nothing Then
                Return data.Value
            Else
                Return "NOTFOUND"
            End If
        End If
        ' Reached only when the type index is neither 0 nor 1.
        Return "NOTFOUND"

    End Function


    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

        Return FBEnumerations.RoutingRuleTermEvaluationType.String

    End Function


    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.Resources.FB_Eform_16
        End Get
    End Property


    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is set from a Form or Extra Data variable, otherwise it will return NOTFOUND."
        End Get
    End Property


    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Access Form and Extra Data"
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return String.Format("Access Form and Extra Data")
    End Function


    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Only fields that are still Nothing are filled, so terms set by ConfigSave take precedence
    ''' over the rule. If several actions share an order, the last one in the list wins. Each action
    ''' with order 1 or 2 is converted to ExtendedUpdate, which is the type SetTerms writes.
    ''' </summary>
    Private Sub GetTerms()
        If Not m_TermsRule Is Nothing Then
            If m_VariableTerm Is Nothing Then
                For Each AnAction As Action In m_TermsRule.Actions
                    If AnAction.Order = 1 Then
                        Dim a As Actions.ExtendedUpdate = AnAction
                        m_VariableTerm = a.ValueTerm
                    End If
                Next
            End If
            If m_NotUsedTerm Is Nothing Then
                For Each AnAction As Action In m_TermsRule.Actions
                    If AnAction.Order = 2 Then
                        Dim a As Actions.ExtendedUpdate = AnAction
                        m_NotUsedTerm = a.ValueTerm
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Always builds a fresh rule with exactly two actions, in order 1 then 2, matching the orders
    ''' that GetTerms looks for.
    ''' </summary>
    Private Sub SetTerms()
        m_TermsRule = New Rule
        Dim update1 As New Actions.ExtendedUpdate
        update1.Order = 1
        update1.ValueTerm = m_VariableTerm
        m_TermsRule.Actions.Add(update1)

        Dim update2 As New Actions.ExtendedUpdate
        update2.Order = 2
        update2.ValueTerm = m_NotUsedTerm
        m_TermsRule.Actions.Add(update2)
    End Sub

End Class
End Namespace
