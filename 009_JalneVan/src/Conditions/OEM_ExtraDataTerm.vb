' Returns the value of an extra data entry on the current file, chosen by a name that a nested
' term produces, or NOTFOUND when no entry matches. The nested term is stored inside m_TermsRule
' as an ExtendedUpdate action with Order 1, beside a second term at Order 2. SetTerms packs both
' terms on save, and GetTerms unpacks them lazily before the screen is shown or the term is
' evaluated.
Namespace Conditions
    Public Class OEM_ExtraDataTerm
        Inherits Conditions.Term

        ''' <summary>
        ''' Storage for the nested terms; each action's Order marks which term it holds.
        ''' </summary>
        Private m_TermsRule As Rule
        Private m_VariableTerm As Conditions.Term
        ''' <summary>
        ''' Only stored and restored through the Order 2 action; nothing here evaluates it.
        ''' </summary>
        Private m_NotUsedTerm As Conditions.Term
        Public Sub New()
            MyBase.New()
        End Sub

        Public Property TermsRule() As Rule
            Get
                Return m_TermsRule
            End Get
            Set(ByVal value As Rule)
                m_TermsRule = value
            End Set
        End Property

        Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
            Dim ExtendedVarUC As OEM_ExtraDataTermUC
            ExtendedVarUC = UC

            ' Takes the term built in the nested term editor, then repacks the rule so the new
            ' term is the one stored.
            m_VariableTerm = ExtendedVarUC.TermUC_Variable.Term

            Me.SetTerms()
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            Dim ExtendedVarUC As New OEM_ExtraDataTermUC
            ' Unpacks the stored term so the editor opens showing it.
            Me.GetTerms()
            ExtendedVarUC.TermUC_Variable.Context = Context
            ExtendedVarUC.TermUC_Variable.Term = m_VariableTerm
            Return ExtendedVarUC
        End Function

        Public Overrides Function Evaluate(ByVal Argument As Object) As Object
            ValidateContext(Me.ShortDescription)
            Me.GetTerms()

            ' The nested term is evaluated against this term's context; its result, as a string,
            ' is the variable name to look up.
            m_VariableTerm.Context = Context
            Dim exVariable As String = m_VariableTerm.Evaluate(Nothing).ToString

            ' Loads the file's extra data before the query reads it.
            Context.File.ExtraData.Fill()

            ' Keeps only ExtraData items and takes the first whose Variable equals the name; for
            ' example, a term yielding "Region" returns the value of the first Region entry.
            Dim ExtraData = (From ed In Context.File.ExtraData.OfType(Of JalneVan.ExtraData)()
             Where ed.Variable = exVariable).FirstOrDefault

            If ExtraData Is Nothing Then
                ' Fixed string returned when no entry matches, in line with EvaluatedType String.
                Return "NOTFOUND"
            Else
                Return ExtraData.Value
            End If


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
                Return "Value returned is set from an Extra Data variable, otherwise it will return NOTFOUND."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "Access Extra Data"
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("Access Extra Data")
        End Function

        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

        Private Sub GetTerms()
            If Not m_TermsRule Is Nothing Then
                ' Only unpacks when the field is still empty, so a term just set by ConfigSave is
                ' not replaced; if several actions share Order 1, the last one wins.
                If m_VariableTerm Is Nothing Then
                    For Each a As JalneVan.Action In m_TermsRule.Actions
                        If a.Order = 1 Then
                            Dim exUpdate As JalneVan.Actions.ExtendedUpdate
                            ' The cast requires the action at this order to be an ExtendedUpdate.
                            exUpdate = a
                            m_VariableTerm = exUpdate.ValueTerm

                        End If
                    Next
                End If
                If m_NotUsedTerm Is Nothing Then
                    For Each a As JalneVan.Action In m_TermsRule.Actions
                        If a.Order = 2 Then
                            Dim exUpdate As JalneVan.Actions.ExtendedUpdate
                            exUpdate = a
                            m_NotUsedTerm = exUpdate.ValueTerm

                        End If
                    Next
                End If
            End If
        End Sub

        Private Sub SetTerms()
            ' A fresh rule replaces the old one on every save, holding exactly two actions: Order
            ' 1 for the variable term and Order 2 for the other term.
            m_TermsRule = New Rule
            Dim exVariable As New JalneVan.Actions.ExtendedUpdate
            exVariable.Order = 1
            exVariable.ValueTerm = m_VariableTerm
            m_TermsRule.Actions.Add(exVariable)

            Dim exNotUsed As New JalneVan.Actions.ExtendedUpdate
            exNotUsed.Order = 2
            exNotUsed.ValueTerm = m_NotUsedTerm
            m_TermsRule.Actions.Add(exNotUsed)
        End Sub

    End Class

End Namespace
