' Defines a routing-rule term whose value comes from running a user script and converting the
' script's text output to the configured evaluation type. ConfigScreen fills a ScriptTermUC from
' the stored script, script type and evaluation type, and ConfigSave copies the edited control
' back into the same fields. Evaluate needs a valid context, passes the script to the business
' layer's scripting engine, and then parses the returned string. Validate, ToString and
' EvaluatedType report on the stored fields.
Namespace Conditions
Public Class ScriptTerm
    Inherits Term

    Private m_ScriptText As String
    ''' <summary>
    ''' Unknown marks a term that was never configured, and ConfigScreen replaces it with
    ''' PowerShell.
    ''' </summary>
    Private m_ScriptType As FBEnumerations.RoutingRule_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown

    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

    Public Property ScriptText As String
        Get
            Return m_ScriptText
        End Get
        Set(ByVal value As String)
            m_ScriptText = value
        End Set
    End Property


    Public Property EvalType As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property

    Public Property ScriptType As FBEnumerations.RoutingRule_ScriptType
        Get
            Return m_ScriptType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRule_ScriptType)
            m_ScriptType = value
        End Set
    End Property


    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        If TypeOf UC Is ScriptTermUC Then
            Dim s As ScriptTermUC = DirectCast(UC, ScriptTermUC)
            Me.m_ScriptText = s.txtScript.Text
            ' The combo index is cast straight to the enum, so the combo items must be listed in
            ' the enum's numeric order. ConfigScreen relies on the same mapping in reverse.
            Me.m_ScriptType = CType(s.cmbScriptType.SelectedIndex, FBEnumerations.RoutingRule_ScriptType)
            ' If no radio button is checked, the previous evaluation type is kept.
            If s.radText.Checked Then
                Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
            ElseIf s.radNumber.Checked Then
                Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            ElseIf s.radDate.Checked Then
                Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date
            End If
        End If
        Return True
    End Function


    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ' The default is written to the field, so just opening the screen changes a new term's
        ' stored script type.
        If Me.m_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown Then Me.m_ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell

        Dim s As New ScriptTermUC
        s.cmbScriptType.SelectedIndex = Me.m_ScriptType
        s.txtScript.Text = Me.m_ScriptText

        Select Case Me.m_EvalType
            Case FBEnumerations.RoutingRuleTermEvaluationType.String
                s.radText.Checked = True
            Case FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                s.radNumber.Checked = True
            Case FBEnumerations.RoutingRuleTermEvaluationType.Date
                s.radDate.Checked = True
            ' Any other type, such as Boolean, shows as Text, so saving the screen afterwards
            ' stores String in its place.
            Case Else
                s.radText.Checked = True
        End Select



        Return s
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)

        ' Argument is not used; the script sees the context's dictionary and runs in the engine
        ' chosen by ScriptType.
        Dim result As String = Context.Business.Scripting_Evaluate(m_ScriptText, Context.Dictionary, Me.ScriptType, Context)

        ' Output that does not parse falls through as the raw string, so callers may get either a
        ' Boolean or a String.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim b As Boolean
            If Boolean.TryParse(result, b) Then
                Return b
            Else
                Return result
            End If
        End If

        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            Return Context.Business.ConvertToDBDate(result, True)
        End If

        ' For example, "42.5" becomes the Decimal 42.5, while "abc" is returned unchanged as a
        ' String. Parsing follows the current culture.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim d As Decimal = Nothing
            If Decimal.TryParse(result, d) Then
                Return d
            Else
                Return result
            End If

        End If

        Return result
    End Function

    Public Overrides ReadOnly Property Image16x16 As Drawing.Bitmap
        Get
            Return My.Resources.ARR_Script_Term
        End Get
    End Property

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
        If String.IsNullOrEmpty(m_ScriptText) Then
            message = "No script set"
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Text of 17 or more characters is cut to its first 15, and a 16-character text is shown
        ' whole.
        If m_ScriptText.Length > 16 Then
            Return String.Format("{0}: '{1}'", Me.ShortDescription, m_ScriptText.Substring(0, 15))
        Else
            Return String.Format("{0}: '{1}'", Me.ShortDescription, m_ScriptText)
        End If

    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return Me.m_EvalType
    End Function


End Class
End Namespace
