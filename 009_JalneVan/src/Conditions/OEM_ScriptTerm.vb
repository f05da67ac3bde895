' Defines a rule condition term whose value comes from running a stored script and, optionally,
' converting the script's text result into a boolean, date or decimal. ConfigScreen fills an
' editor control from the term's fields, and ConfigSave copies only the script text and script
' type back from it. Evaluate checks the context first, hands the script, the context dictionary
' and the context to the business scripting call, then converts the string it gets back according
' to EvalType.
Imports JalneVan.Evaluation

Namespace Conditions
    Public Class OEM_ScriptTerm
        Inherits Term

        Public Overrides ReadOnly Property Image16x16 As Drawing.Bitmap
            Get
                Return My.Resources.Resources.ARR_Script_Term
            End Get
        End Property

        Private m_ScriptText As String
        Public Property ScriptText As String
            Get
                Return Me.m_ScriptText
            End Get
            Set(value As String)
                Me.m_ScriptText = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults to String, so Evaluate returns the raw script output unless this is changed;
        ''' EvaluatedType reports this value.
        ''' </summary>
        Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String
        Public Property EvalType As FBEnumerations.RoutingRuleTermEvaluationType
            Get
                Return Me.m_EvalType
            End Get
            Set(value As FBEnumerations.RoutingRuleTermEvaluationType)
                Me.m_EvalType = value
            End Set
        End Property

        ''' <summary>
        ''' Unknown means no type chosen yet; ConfigScreen turns it into PowerShell before showing
        ''' the editor.
        ''' </summary>
        Private m_ScriptType As FBEnumerations.RoutingRule_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown
        Public Property ScriptType As FBEnumerations.RoutingRule_ScriptType
            Get
                Return Me.m_ScriptType
            End Get
            Set(value As FBEnumerations.RoutingRule_ScriptType)
                Me.m_ScriptType = value
            End Set
        End Property

        Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
            If TypeOf UC Is OEM_ScriptTermUC Then
                Dim x As OEM_ScriptTermUC = UC
                Me.m_ScriptText = x.txtScript.Text
                ' The combo's selected index is stored directly as the enum value, so the combo
                ' items must stay in enum order; ConfigScreen uses the same mapping in reverse.
                Me.m_ScriptType = x.cmbScriptType.SelectedIndex
            End If
            ' Also returns True when the control is of another type, leaving every field
            ' unchanged.
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            ' This default is written to the field, so it sticks to the term even if the editor is
            ' never saved.
            If m_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown Then m_ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell
            Dim x As New OEM_ScriptTermUC
            x.cmbScriptType.SelectedIndex = Me.m_ScriptType
            x.txtScript.Text = Me.m_ScriptText
            Return x
        End Function

        Public Overrides Function Evaluate(Argument As Object) As Object
            ' Runs before Context is used on the next lines.
            ValidateContext(ShortDescription)
            Dim sRtn As String = ""
            sRtn = Context.Business.Scripting_Evaluate(Me.m_ScriptText, Context.Dictionary, Me.ScriptType, Context)
            'if rulereturn value is string, and the requested value is boolean, return the boolean
            If Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
                Dim b As Boolean
                If Boolean.TryParse(sRtn, b) Then
                    Return b
                Else
                    Return sRtn
                End If
            ElseIf Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
                Dim d As Date
                If Date.TryParse(sRtn, d) Then
                    Return d
                Else
                    Return sRtn
                End If
            ElseIf Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                Dim d As Decimal
                If Decimal.TryParse(sRtn, d) Then
                    Return d
                Else
                    Return sRtn
                End If
            Else
                ' String, and any other evaluation type, returns the script's text unchanged.
                Return sRtn
            End If
        End Function

        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Value returned is evaluated by scripting in either Powershell or VBScript.  Global Functions of the process and the same type may be used also."
            End Get
        End Property
        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return My.Resources.Routing_Rules_String102
            End Get
        End Property

        Public Overrides Function Validate(ByRef message As String) As Boolean
            ' Only an empty or missing script fails here; whitespace-only text passes, unlike the
            ' editor's own check.
            If String.IsNullOrEmpty(Me.m_ScriptText) Then
                message = "No script set"
                Return False
            Else
                Return True
            End If
        End Function

        Public Overrides Function ToString() As String
            ' A 20-character script is shown as its first 15 characters, while a script of exactly
            ' 16 is shown whole.
            If Me.m_ScriptText.Length > 16 Then
                Return String.Format("{0}: '{1}'", Me.ShortDescription, Me.m_ScriptText.Substring(0, 15))
            Else
                Return String.Format("{0}: '{1}'", Me.ShortDescription, Me.m_ScriptText)
            End If
        End Function

        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return Me.m_EvalType
        End Function
    End Class
End Namespace
