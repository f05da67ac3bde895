' Defines a routing-rule term whose value comes from running a user script, with the incoming
' argument exposed to the script as a PowerShell variable named $Output. ConfigScreen and
' ConfigSave move the script text to and from an Output_ScriptTermUC editor, and ConfigScreen also
' turns an Unknown script type into PowerShell. Evaluate checks the context and appends the
' $Output assignment to the PSGlobalFunctions entry of the context dictionary. It then passes the
' script, dictionary and type to the business layer's Scripting_Evaluate and converts the text
' response to the configured evaluation type.
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces

Namespace Conditions
Public Class Output_ScriptTerm

    Inherits Term

    Private m_ScriptText As String
    ''' <summary>
    ''' Starts as Unknown and only ConfigScreen turns Unknown into PowerShell, so a term never
    ''' opened in the editor still has Unknown when evaluated.
    ''' </summary>
    Private m_ScriptType As FBEnumerations.RoutingRule_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown
    ''' <summary>
    ''' Target type for the conversion in Evaluate; String means the raw response is returned.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

    Public Property ScriptText() As String
        Get
            Return m_ScriptText
        End Get
        Set(ByVal value As String)
            m_ScriptText = value
        End Set
    End Property

    Public Property EvalType() As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property

    Public Property ScriptType() As FBEnumerations.RoutingRule_ScriptType
        Get
            Return m_ScriptType
        End Get
        Set(ByVal value As FBEnumerations.RoutingRule_ScriptType)
            m_ScriptType = value
        End Set
    End Property

    ''' <summary>
    ''' Copies only the script text back from the editor. Any other control type is ignored, and the
    ''' method returns True in every case.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        If TypeOf UC Is Output_ScriptTermUC Then
            Dim m_UC As Output_ScriptTermUC = CType(UC, Output_ScriptTermUC)
            m_ScriptText = m_UC.txtScript.Text
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a new editor on each call, prefilled with the stored script; edits reach this term
    ''' only through ConfigSave.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        If m_ScriptType = FBEnumerations.RoutingRule_ScriptType.Unknown Then
            m_ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell
        End If

        Dim U As New Output_ScriptTermUC
        U.txtScript.Text = m_ScriptText

        Return U
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        Dim PreScript As String = ""
        PreScript = PreScript & Environment.NewLine
        PreScript = PreScript & Environment.NewLine
        ' The placeholder is later replaced with the escaped argument, giving a line such as
        ' $Output = 'abc', preceded by two line breaks that separate it from earlier
        ' global-function text.
        PreScript = PreScript & "$Output = '$$JSON$$'"
        PreScript = PreScript & Environment.NewLine
        'Literal string: double every quote character PowerShell accepts as a single quote
        Dim ArgumentText As String = Argument.ToString
        ' For example, it's becomes it''s, so the line $Output = 'it''s' gives $Output the text
        ' it's.
        For Each QuoteChar As Char In New Char() {"'"c, ChrW(&H2018), ChrW(&H2019), ChrW(&H201A), ChrW(&H201B)}
            ArgumentText = ArgumentText.Replace(QuoteChar.ToString, QuoteChar.ToString & QuoteChar.ToString)
        Next
        PreScript = PreScript.Replace("$$JSON$$", ArgumentText)
        ' The prelude is appended to whatever PSGlobalFunctions already holds, and that dictionary
        ' is passed to Scripting_Evaluate below.
        Me.Context.Dictionary.Item("PSGlobalFunctions") = Me.Context.Dictionary.Item("PSGlobalFunctions") & PreScript

        Dim Response As String = ""
        Response = Context.Business.Scripting_Evaluate(m_ScriptText, Me.Context.Dictionary, Me.ScriptType, Context)

        ' Each typed branch falls back to the raw response string when parsing fails, so callers
        ' can receive a String even when EvalType is Boolean, Date or Numeric. For Boolean, True
        ' or false parse regardless of case, while yes comes back as the string yes.
        If Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            'Parse
            Dim ResBoolean As Boolean
            If Boolean.TryParse(Response, ResBoolean) Then
                Return ResBoolean
            Else
                Return Response
            End If
        ElseIf Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            Dim ResDate As DateTime
            ' Parsing uses the current culture's date formats.
            If DateTime.TryParse(Response, ResDate) Then
                Return ResDate
            Else
                Return Response
            End If
        ElseIf Me.m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim ResNumeric As Decimal
            ' Uses the current culture, so a response of 12.5 parses to the decimal 12.5 only
            ' where the period is the decimal separator.
            If Decimal.TryParse(Response, ResNumeric) Then
                Return ResNumeric
            Else
                Return Response
            End If
        Else
            'Default To String
            Return Response
        End If
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_Script_Term
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Response Output returned is evaluated by scripting in either Powershell or VBScript.  Global Functions of the process and the same type may be used also."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String102
        End Get
    End Property

    ''' <summary>
    ''' Fails only when the stored script text is null or empty, and sets message for the caller.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean

        If String.IsNullOrEmpty(m_ScriptText) Then
            message = "No script set"
            Return False
        End If
        Return True

    End Function

    Public Overrides Function ToString() As String

        ' Scripts longer than 16 characters are cut to their first 15, e.g. a 20-character script
        ' shows 15 characters, while one of exactly 16 is shown whole.
        If m_ScriptText.Length > 16 Then Return String.Format("{0}: '{1}'", ShortDescription, m_ScriptText.Substring(0, 15))

        Return String.Format("{0}: '{1}'", ShortDescription, m_ScriptText)

    End Function

    ''' <summary>
    ''' Reports the configured type, not the type of any given result, because Evaluate may return
    ''' the raw string when parsing fails.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return Me.m_EvalType
    End Function

End Class
End Namespace
