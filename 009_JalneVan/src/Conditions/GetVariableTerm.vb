' Reads a value stored earlier under a name, from one of several run-time scopes: the context
' dictionary, or the extended properties of the routed item, document, file, project, route step,
' route or route path. ContextIndex picks the scope, VariableName names the entry, and EvalType
' decides how the text that is found gets converted. ConfigScreen and ConfigSave copy these three
' settings to and from a GetVariableUC control. Evaluate returns "NOTFOUND" when the scope has no
' matching entry.
Imports System.Web
Imports JalneVan.BusinessLayer
Namespace Conditions
Public Class GetVariableTerm
    Inherits Term
    Private m_VariableName As String 'The variable from which data will be retrieved
    ''' <summary>
    ''' Evaluate recognises the values 0 through 7; any other value leaves the result at "NOTFOUND".
    ''' </summary>
    Private m_ContextIndex As Integer 'The context used for retrieval: Dictionary or ExtendedProperty
    ''' <summary>
    ''' Defaults to String, so a term that has never been configured returns the raw text.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

    ''' <summary>
    ''' The variable from which data will be retrieved
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VariableName() As String
        Get
            Return m_VariableName
        End Get
        Set(ByVal value As String)
            m_VariableName = value
        End Set
    End Property

    Public Property ContextIndex() As Integer
        Get
            Return m_ContextIndex
        End Get
        Set(ByVal value As Integer)
            m_ContextIndex = value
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

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        ' The context is checked before anything is read from the control.
        Me.ValidateContext(ShortDescription)
        Dim ctl As GetVariableUC = DirectCast(UC, GetVariableUC)
        m_VariableName = ctl.txtVarName.Text
        m_ContextIndex = ctl.cboVarObj.SelectedIndex
        ' The three radio buttons map to String, Numeric and Date; if none is checked the type
        ' falls back to String.
        If ctl.radText.Checked Then
            m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
        ElseIf ctl.radNumber.Checked Then
            m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric
        ElseIf ctl.radDate.Checked Then
            m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date
        Else
            m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String
        End If
        Return True
    End Function
    ''' <summary>
    ''' Mirrors ConfigSave. A Boolean or other type is shown as Text, so opening and then saving the
    ''' screen stores String instead. Example: EvalType Boolean shows radText checked, and
    ''' ConfigSave then sets String.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Me.ValidateContext(ShortDescription)
        Dim ctl As GetVariableUC = New GetVariableUC
        ctl.txtVarName.Text = m_VariableName
        ctl.cboVarObj.SelectedIndex = m_ContextIndex
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.String Then
            ctl.radText.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            ctl.radNumber.Checked = True
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            ctl.radDate.Checked = True
        Else
            ctl.radText.Checked = True
        End If
        Return ctl
    End Function

    Public Overrides Function Evaluate(Argument As Object) As Object
        Me.ValidateContext(ShortDescription)

        'Try to find the variable
        '0 = Dictionary, 1 = RoutedItem.ExtendedProperties
        '2 = Document.ExtendedProperties, 3 = File.ExtendedProperties
        Dim ep As New ExtendedProperty()
        ' Stays "NOTFOUND" when the entry is absent or the index is outside 0 to 7.
        Dim Value As String = "NOTFOUND"
        Select Case m_ContextIndex
            Case 0
                ' The dictionary entry is converted with CStr, so a non-string value becomes its
                ' text form.
                If Context.Dictionary(m_VariableName) IsNot Nothing Then
                    Value = CStr(Context.Dictionary(m_VariableName))
                End If
            Case 1
                ' Each extended property scope is filled before FindExtendedProperty is called, so
                ' the search runs on loaded data.
                Context.RoutedItem.ExtendedProperties.Fill()
                ep = Context.RoutedItem.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 2
                Context.Document.ExtendedProperties.Fill()
                ep = Context.Document.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 3
                Context.File.ExtendedProperties.Fill()
                ep = Context.File.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 4
                Context.Project.ExtendedProperties.Fill()
                ep = Context.Project.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 5
                Context.RouteStep.ExtendedProperties.Fill()
                ep = Context.RouteStep.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 6
                Context.Route.ExtendedProperties.Fill()
                ep = Context.Route.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
            Case 7
                Context.RoutePath.ExtendedProperties.Fill()
                ep = Context.RoutePath.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If ep IsNot Nothing Then
                    Value = ep.PropertyValue
                End If
        End Select
        ' The text is converted according to EvalType. If parsing fails, the raw string is
        ' returned, so callers can receive a String even when EvaluatedType reports another type.
        ' Example: with Numeric, "12.5" becomes the Decimal 12.5, while "NOTFOUND" is returned as
        ' the string "NOTFOUND". Boolean can only be reached by setting EvalType through the
        ' property, because ConfigSave never selects it.
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim ReturnValue As Boolean
            If Boolean.TryParse(Value, ReturnValue) Then
                Return ReturnValue
            Else
                Return Value
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            Dim ReturnValue As Date
            ' Date.TryParse reads the text using the current culture's date formats.
            If Date.TryParse(Value, ReturnValue) Then
                Return ReturnValue
            Else
                Return Value
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim ReturnValue As Decimal
            ' Decimal.TryParse uses the current culture, so the decimal separator expected depends
            ' on the machine settings.
            If Decimal.TryParse(Value, ReturnValue) Then
                Return ReturnValue
            Else
                Return Value
            End If
        Else
            Return Value
        End If
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.Resources.ARR_SetVariable
        End Get
    End Property
    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Retrieve a variable in the desired Context that was stored earlier."
        End Get
    End Property
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Get Variable"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Only the variable name is checked; ContextIndex and EvalType are accepted as they are.
        If String.IsNullOrEmpty(m_VariableName) Then
            message = "No variable name set"
            Return False
        End If

        Return True
    End Function
    Public Overrides Function ToString() As String
        Return String.Format("Get Variable: {0}", m_VariableName)
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' Reports the configured type, even though Evaluate returns a String when parsing fails.
        Return m_EvalType
    End Function

End Class
End Namespace
