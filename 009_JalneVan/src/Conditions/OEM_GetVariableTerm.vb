' Reads a named value from one of three places (the context dictionary, the current file's
' extended properties or the route path's extended properties) and returns it as a routing-rule
' term. The editing control's text box and combo pass the name and a source index to ConfigSave,
' and ConfigScreen copies them back into a new control. Evaluate uses the index to pick the
' source, then tries to convert the text to the type held in EvalType, which EvaluatedType also
' reports. When conversion fails, Evaluate returns the raw string.
Imports System.Data.Entity

Namespace Conditions
''' <summary>
''' Get Variable stored in Dictionary.
''' *Value must be evaluated to a String
''' Context: Document, Route Path, File
''' </summary>
''' <remarks></remarks>
Public Class OEM_GetVariableTerm
    Inherits Term

#Region "Private Variables"

    Private m_VariableName As String
    ''' <summary>
    ''' 0 reads the context dictionary, 1 the file's extended properties and 2 the route path's; any
    ''' other value matches no Case, and Evaluate returns "NOTFOUND".
    ''' </summary>
    Private m_ContextIndex As Integer
    ''' <summary>
    ''' Defaults to String, and ConfigSave never changes it, so Boolean, Date or Numeric conversion
    ''' happens only when something sets EvalType directly.
    ''' </summary>
    Private m_EvalType As FBEnumerations.RoutingRuleTermEvaluationType = FBEnumerations.RoutingRuleTermEvaluationType.String

#End Region

#Region "Public Properties"

    Public Property VariableName As String
        Get
            Return m_VariableName
        End Get
        Set(ByVal value As String)
            m_VariableName = value
        End Set
    End Property

    Public Property ContextIndex As Integer
        Get
            Return m_ContextIndex
        End Get
        Set(ByVal value As Integer)
            m_ContextIndex = value
        End Set
    End Property

    Public Property EvalType As FBEnumerations.RoutingRuleTermEvaluationType
        Get
            Return m_EvalType
        End Get
        Set(value As FBEnumerations.RoutingRuleTermEvaluationType)
            m_EvalType = value
        End Set
    End Property

#End Region

#Region "Public Overrides Functions"

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Me.ValidateContext(Me.ShortDescription)
        Dim myUC As OEM_GetVariableUC = CType(UC, OEM_GetVariableUC)
        m_VariableName = myUC.txtVarName.Text
        ' SelectedIndex is stored as it is; the control's DataValidate rejects -1, but ConfigSave
        ' itself does not check the index.
        m_ContextIndex = myUC.cboVarObj.SelectedIndex

        Return True

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Me.ValidateContext(Me.ShortDescription)
        Dim myUC As New OEM_GetVariableUC
        myUC.txtVarName.Text = m_VariableName
        ' A new term has index 0, so the first combo entry is preselected.
        myUC.cboVarObj.SelectedIndex = m_ContextIndex

        Return myUC
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object

        Me.ValidateContext(Me.ShortDescription)

        Dim _File_ExP As New ExtendedProperty
        ' "NOTFOUND" is returned when the name is missing from the chosen source or the index is
        ' outside 0 to 2; under Numeric, Date or Boolean it fails to parse and still comes back as
        ' a string.
        Dim _ReturnValue As String = "NOTFOUND"

        'Retrieve Value from Context
        Select Case m_ContextIndex
            Case 0 'Object
                ' The stored value goes through CStr, so it must be convertible to a string before
                ' any EvalType conversion is tried.
                If Context.Dictionary.Item(m_VariableName) IsNot Nothing Then
                    _ReturnValue = CStr(Context.Dictionary.Item(m_VariableName))
                End If
            Case 1 'File
                Context.File.ExtendedProperties.Fill()

                _File_ExP = Context.File.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If _File_ExP IsNot Nothing Then _ReturnValue = _File_ExP.PropertyValue
            Case 2 'Route Path
                Context.RoutePath.ExtendedProperties.Fill()
                _File_ExP = Context.RoutePath.ExtendedProperties.FindExtendedProperty(m_VariableName)
                If _File_ExP IsNot Nothing Then _ReturnValue = _File_ExP.PropertyValue

        End Select

        'Convert value to designated Type
        If m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
            Dim _boolValue As Boolean
            ' Boolean.TryParse accepts only True or False, ignoring case and surrounding spaces;
            ' "yes" or "1" fail and return the original string, so callers can get either type.
            If Boolean.TryParse(_ReturnValue, _boolValue) Then
                Return _boolValue
            Else
                Return _ReturnValue
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
            Dim _dateValue As DateTime
            ' DateTime.TryParse reads the text with the current culture's formats, so the same
            ' text may parse differently on machines with other settings.
            If DateTime.TryParse(_ReturnValue, _dateValue) Then
                Return _dateValue
            Else
                Return _ReturnValue
            End If
        ElseIf m_EvalType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
            Dim _decValue As Decimal
            ' Example: "12.50" becomes Decimal 12.50 where the current culture uses a dot as the
            ' decimal separator, while "NOTFOUND" stays a string.
            If Decimal.TryParse(_ReturnValue, _decValue) Then
                Return _decValue
            Else
                Return _ReturnValue
            End If
        Else

            Return _ReturnValue

        End If

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return Global.JalneVan.My.Resources.ARR_SetVariable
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
        ' Only the name is checked; any ContextIndex passes here.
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
        ' Reports the configured type, not the type actually returned, since a failed conversion
        ' in Evaluate still yields a String.
        Return m_EvalType
    End Function

#End Region

End Class
End Namespace
