#Region "Imports"

#End Region

Namespace Conditions
Public Class VBScriptTerm
    Inherits Term

#Region "Variables"

    Private m_VBScriptText As String
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

#End Region

#Region "Properties"

    Public Property VBScriptText() As String
        Get
            '' This property will return the object's configured data.
            Return m_VBScriptText
        End Get
        Set(ByVal Value As String)
            '' This property will set the object's configured data.
            m_VBScriptText = Value
        End Set
    End Property

    Public Property EvalType() As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            '' This property will return the vb script evaluation type.
            Return m_EvalType
        End Get
        Set(ByVal Value As FBEnumerations.RoutingRuleTermEvaluationType)
            '' Set the evaluation type.
            m_EvalType = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' This method will be called when saving.
    ''' </summary>
    ''' <param name="UC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ' Any other control type is ignored and nothing is read from it.
        If TypeOf UC Is VBScriptTermUC Then
            Dim noSaveUC As VBScriptTermUC = CType(UC, VBScriptTermUC)
            m_VBScriptText = noSaveUC.txtScript.Text
            ' Only text, number and date have a radio button here. If none is checked, the
            ' previous evaluation type is kept.
            If noSaveUC.radText.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
            ElseIf noSaveUC.radNumber.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            ElseIf noSaveUC.radDate.Checked Then
                m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' This method returns the configuration screen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        '' Create a new instance of the configuration screen.
        Dim newUC As New VBScriptTermUC()
        newUC.txtScript.Text = m_VBScriptText
        ' A Boolean evaluation type leaves every radio button unchecked.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String Then
            newUC.radText.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            newUC.radNumber.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            newUC.radDate.Checked = True
        End If

        Return newUC
    End Function

    Public Overrides Function Evaluate(Argument As Object) As Object
        '' (Mandatory) Validates Context to avoid errors
        ValidateContext("VB Script Term")

        ' The script always yields text. The steps below only try to convert that text to the
        ' configured type.
        Dim evalResult As String = Context.Business.Scripting_Evaluate(m_VBScriptText, Context.Dictionary)

        '' Do the conversion to specified type.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim bEval As Boolean
            '' Do the conversion to specified type.
            If Boolean.TryParse(evalResult, bEval) Then
                Return bEval
            Else
                '' Falls back on string by default, in case we can't convert.
                Return evalResult
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            Dim dEval As Date
            '' Do the conversion to specified type.
            If Date.TryParse(evalResult, dEval) Then
                Return dEval
            Else
                '' Falls back on string by default, in case we can't convert.
                Return evalResult
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim nEval As Decimal
            ' Decimal.TryParse uses the current culture: "12.5" gives 12.5D where the decimal
            ' separator is a point, and "abc" returns "abc" unchanged.
            If Decimal.TryParse(evalResult, nEval) Then
                Return nEval
            Else
                '' Falls back on string by default, in case we can't convert.
                Return evalResult
            End If
        End If

        '' Falls back on string by default.
        Return evalResult
    End Function
    ''' <summary>
    ''' Returns a 16 by 16 image representing this class.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_GlobalFuncs
        End Get
    End Property
    ''' <summary>
    ''' Returns the long description used in the Term Selection screen.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property LongDescription() As System.String
        Get
            Return "Value returned is evaluated by VBScript.  Global Functions of the process may be used also."
        End Get
    End Property
    ''' <summary>
    ''' Returns the short description used in the left column of the Term Selection screen.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ShortDescription() As System.String
        Get
            Return "VB Script"
        End Get
    End Property
    ''' <summary>
    ''' Called by the client to validate the terms configuration.  Should return false if the 
    ''' configuration is not valid.  This messages set the message parameter that can be 
    ''' displayed on the screen as the reason the validation failed.
    ''' </summary>
    ''' <param name="message"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' A script of only spaces passes this check.
        If String.IsNullOrEmpty(m_VBScriptText) Then
            message = "No script set"
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function ToString() As String
        ' A script that was never set renders as "VB Script: ".
        Return String.Format("VB Script: {0}", m_VBScriptText)
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' This is the configured type, not the type Evaluate actually returned.
        Return m_EvalType
    End Function

#End Region

End Class
End Namespace
