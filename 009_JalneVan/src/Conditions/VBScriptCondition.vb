' Runs a user-written VBScript as a rule condition. ConfigScreen builds a VBScriptConditionUC
' pre-filled with the stored script, and ConfigSave copies the edited text back. Evaluate passes
' the script and the context dictionary to Context.Business.Scripting_Evaluate and turns the text
' it returns into True or False.
Namespace Conditions
''' <summary>
''' VBScriptCondition uses a VB script to make a decision
''' </summary>
''' <remarks></remarks>
Public Class VBScriptCondition
    Inherits Condition


    Sub New()
    End Sub

    Private m_Script As String

    Public Property Script() As String
        Get
            Return m_Script
        End Get
        Set(ByVal value As String)
            m_Script = value
        End Set
    End Property

    Public Overrides Function ConfigSave(UC As UserControl) As Boolean
        ValidateContext(ShortDescription)
        ' CType throws InvalidCastException if the control passed in is not a VBScriptConditionUC.
        Dim cUC As VBScriptConditionUC = CType(UC, VBScriptConditionUC)
        m_Script = cUC.txtScript.Text
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim returnUC As New VBScriptConditionUC
        returnUC.txtScript.Text = m_Script
        Return returnUC
    End Function


    Public Overrides Function Evaluate() As Boolean

        ValidateContext(ShortDescription)
        ' Do Script Evaluation - does result continue the rule?
        ' result must be boolean
        Dim retval As Boolean
        Dim ivalue As String = Context.Business.Scripting_Evaluate(m_Script, Context.Dictionary)
        ' Boolean.TryParse ignores case and surrounding spaces, so "true" or " False " parse,
        ' while "1", "yes" or an empty result fall through to the exception.
        If Not Boolean.TryParse(ivalue, retval) Then
            Throw New Exception(My.Resources.Routing_Rules_String51)
        End If
        Return retval
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Always reports success and leaves message untouched; the empty-script check is in
        ' VBScriptConditionUC.DataValidate.
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_VBScript_Condition
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return m_DECSCRIPT
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String43
        End Get
    End Property

    Const m_DECSCRIPT As String = "Use a VBScript to evaluate an expression.  The result of the evaluation will be the return value for the Condition."
    Public Overrides Function ToString() As String
        ' Scripts over 16 characters are cut to their first 15 for display, so a 20-character
        ' script shows 15 characters and one of exactly 16 shows in full.
        If m_Script.Length > 16 Then
            Return String.Format("{0}: '{1}'", ShortDescription, m_Script.Substring(0, 15))
        Else
            Return String.Format("{0}: '{1}'", ShortDescription, m_Script)
        End If
    End Function

End Class
End Namespace
