' Compares the values of two child terms with a chosen operator and returns the outcome as a
' Boolean. Evaluate first picks text, numeric/date or range mode from the operator's value range,
' then decides how to coerce the values from the terms' EvaluatedType. It then hands them to one
' of three Compare overloads, which can only switch the result to True. The right term is
' evaluated with the left term's value as its argument, and both children receive this term's
' Context before they are evaluated or rendered. ConfigScreen and ConfigSave move the two terms
' and the operator to and from a TermConditionUC.
Imports System.ComponentModel
Imports JalneVan.Routing
Imports JalneVan.GeneralTypes
Imports JalneVan.Routing.Rules

Namespace Conditions
Public Class TermConditionTerm
    Inherits Term

    Private _leftterm As Term
    Private _rightterm As Term
    Private _operator As TermConditionOperator

    ''' <summary>
    ''' Full operator set held by C_Operator. Evaluate relies on its ranges: 0 to 4 for text, 5 to
    ''' 10 for numeric and date, and InRange (11) handled on its own, so any new member must respect
    ''' those ranges.
    ''' </summary>
    Public Enum TermConditionOperator
        <Description("= (Text)")> EqualsString = 0    ' String value must equal.
        <Description("!= (Text)")> NotEqualsString = 1    ' String value must not equal.
        <Description("Contains (Text)")> Contains = 2    ' String value must contain term.
        <Description("Starts With (Text)")> StartsWith = 3    ' String value must begin with term.
        <Description("Ends With (Text)")> EndsWith = 4    ' String value must end with term.
        <Description("= (Numeric & Date)")> EqualsNumeric = 5    ' Numeric must equal.
        <Description("!= (Numeric & Date)")> NotEqual = 6    ' Numeric must not equal.
        <Description("> (Numeric & Date)")> GreaterThan = 7    ' Number must be greater than term.
        <Description(">= (Numeric & Date)")> GreaterThanOrEqual = 8    ' Number must be greater than or equal to term.
        <Description("< (Numeric & Date)")> LessThan = 9    ' Number must be less than term.
        <Description("<= (Numeric & Date)")> LessThanOrEqual = 10   ' Number must be less than or equal to term.
        <Description("In (Numeric & Date)")> InRange = 11
    End Enum

    ''' <summary>
    ''' Text subset whose members carry the same numeric values as their TermConditionOperator
    ''' counterparts, so a value from here converts to the matching full operator.
    ''' </summary>
    Public Enum TermConditionOperatorString
        <Description("= (Text)")> EqualsString = 0    ' String value must equal.
        <Description("!= (Text)")> NotEqualsString = 1    ' String value must not equal.
        <Description("Contains (Text)")> Contains = 2    ' String value must contain term.
        <Description("Starts With (Text)")> StartsWith = 3    ' String value must begin with term.
        <Description("Ends With (Text)")> EndsWith = 4    ' String value must end with term.
    End Enum

    ''' <summary>
    ''' Numeric subset, numbered 5 to 11 to line up with TermConditionOperator.
    ''' </summary>
    Public Enum TermConditionOperatorNumeric
        <Description("= (Numeric & Date)")> EqualsNumeric = 5    ' Numeric must equal.
        <Description("!= (Numeric & Date)")> NotEqual = 6    ' Numeric must not equal.
        <Description("> (Numeric & Date)")> GreaterThan = 7    ' Number must be greater than term.
        <Description(">= (Numeric & Date)")> GreaterThanOrEqual = 8    ' Number must be greater than or equal to term.
        <Description("< (Numeric & Date)")> LessThan = 9    ' Number must be less than term.
        <Description("<= (Numeric & Date)")> LessThanOrEqual = 10   ' Number must be less than or equal to term.
        <Description("In (Numeric & Date)")> InRange = 11
    End Enum

    ''' <summary>
    ''' Date subset, identical in values and descriptions to the numeric one.
    ''' </summary>
    Public Enum TermConditionOperatorDate
        <Description("= (Numeric & Date)")> EqualsNumeric = 5    ' Numeric must equal.
        <Description("!= (Numeric & Date)")> NotEqual = 6    ' Numeric must not equal.
        <Description("> (Numeric & Date)")> GreaterThan = 7    ' Number must be greater than term.
        <Description(">= (Numeric & Date)")> GreaterThanOrEqual = 8    ' Number must be greater than or equal to term.
        <Description("< (Numeric & Date)")> LessThan = 9    ' Number must be less than term.
        <Description("<= (Numeric & Date)")> LessThanOrEqual = 10   ' Number must be less than or equal to term.
        <Description("In (Numeric & Date)")> InRange = 11
    End Enum


    ''' <summary>
    ''' Child terms are serialized through TermSerializer, so any Term subclass, including another
    ''' condition, can be stored as either side.
    ''' </summary>
    <Xml.Serialization.XmlElement(GetType(TermSerializer))>
    Public Property LeftTerm() As Term
        Get
            Return _leftterm
        End Get
        Set(ByVal value As Term)
            _leftterm = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(GetType(TermSerializer))>
    Public Property RightTerm() As Term
        Get
            Return _rightterm
        End Get
        Set(ByVal value As Term)
            _rightterm = value
        End Set
    End Property

    Public Property C_Operator() As TermConditionOperator
        Get
            Return _operator
        End Get
        Set(ByVal value As TermConditionOperator)
            _operator = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the operator by parsing the combo box's bound "Value" with Int32.Parse. A control of
    ''' any other type leaves the settings untouched, and True is returned either way.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal uc As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        If TypeOf uc Is TermConditionUC Then
            Dim temp As TermConditionUC = CType(uc, TermConditionUC)
            _leftterm = temp.LeftTermUC.Term
            _rightterm = temp.RightTermUC.Term
            _operator = Int32.Parse(temp.cboOperator.SelectedValue)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Context is handed to the control before the child term controls are filled.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim reval As New TermConditionUC
        reval.Context = Me.Context
        reval.LeftTermUC.Term = _leftterm
        reval.LeftTermUC.UpdateText()
        reval.RightTermUC.Term = _rightterm
        reval.RightTermUC.UpdateText()
        Dim dsOperatorOptions As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
        reval.cboOperator.ValueMember = "Value"
        reval.cboOperator.DisplayMember = "Display"
        reval.cboOperator.DataSource = dsOperatorOptions.Tables(0)
        ' Runs after the list is bound and before the search below, so the stored operator is
        ' looked up in the list as this call leaves it.
        reval.UpdateOperators(reval.LeftTermUC)
        ' Matches by value, not position; if the stored operator is absent, the last item remains
        ' selected.
        For x As Integer = 0 To reval.cboOperator.Items.Count - 1
            reval.cboOperator.SelectedIndex = x
            If reval.cboOperator.SelectedValue = _operator Then
                Exit For
            End If
        Next
        Return reval
    End Function

    ''' <summary>
    ''' Both children must be set before this runs, since their Context is assigned first. retval
    ''' starts False and the Compare overloads only set it to True, so any branch without a match
    ''' yields False.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal argument As Object) As Object
        ValidateContext(ShortDescription)
        _leftterm.Context = Me.Context
        _rightterm.Context = Me.Context
        Dim retval As Boolean = False
        Dim lt, rt As String
        Dim lti, rti As Single
        If _operator >= TermConditionOperator.EqualsNumeric And _operator <= TermConditionOperator.LessThanOrEqual Then  ' Left & Right term valuations are both numeric.
            ' When either side is Boolean, only = and != apply. Each side becomes 1 or 0 through
            ' ToBooleanValue and Convert.ToSingle, so True against False compares 1 with 0. Any
            ' ordering operator returns False.
            If _leftterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Or _rightterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
                If _operator = TermConditionOperator.EqualsNumeric Or _operator = TermConditionOperator.NotEqual Then
                    lti = Convert.ToSingle(TermCondition.ToBooleanValue(_leftterm.Evaluate(Nothing)))
                    rti = Convert.ToSingle(TermCondition.ToBooleanValue(_rightterm.Evaluate(lti)))
                Else
                    Return False
                End If
                Compare(lti, rti, retval)
            ElseIf _leftterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                lti = CSng(_leftterm.Evaluate(Nothing))
                If _rightterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                    rti = CSng(_rightterm.Evaluate(lti))
                Else
                    If Not Single.TryParse(_rightterm.Evaluate(lti), rti) Then
                        Return False
                    End If
                End If
                Compare(lti, rti, retval)
            ElseIf _leftterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
                Dim lti2, rti2 As DateTime
                lti2 = CDate(_leftterm.Evaluate(Nothing))
                If _rightterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
                    rti2 = CDate(_rightterm.Evaluate(lti2))
                Else
                    If Not DateTime.TryParse(_rightterm.Evaluate(lti2), rti2) Then
                        Return False
                    End If
                End If
                Compare(lti2, rti2, retval)
            Else
                If Single.TryParse(_leftterm.Evaluate(Nothing), lti) Then
                    If _rightterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                        rti = CSng(_rightterm.Evaluate(lti))
                    ElseIf Not Single.TryParse(_rightterm.Evaluate(lti), rti) Then
                        Return False
                    End If
                Else
                    Return False
                End If
                Compare(lti, rti, retval)
            End If
        ElseIf _operator >= TermConditionOperator.EqualsString And _operator <= TermConditionOperator.EndsWith Then
            ' In text mode, Boolean values become "TRUE" or "FALSE" before comparing; Contains,
            ' StartsWith and EndsWith on them give False.
            If _leftterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Or _rightterm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
                If _operator = TermConditionOperator.EqualsString Or _operator = TermConditionOperator.NotEqualsString Then
                    lt = Convert.ToString(Convert.ToBoolean(_leftterm.Evaluate(Nothing))).ToUpper()
                    rt = Convert.ToString(Convert.ToBoolean(_rightterm.Evaluate(lt))).ToUpper()
                Else
                    Return False
                End If
            Else
                ' Both sides are upper-cased, so text comparisons ignore case, and the right term
                ' receives the upper-cased left text as its argument.
                lt = _leftterm.Evaluate(Nothing).ToString().ToUpper()
                rt = _rightterm.Evaluate(lt).ToString().ToUpper()
            End If
            Compare(lt, rt, retval)
        ElseIf _operator = TermConditionOperator.InRange Then
            retval = _rightterm.Evaluate(_leftterm.Evaluate(Nothing))
        Else
            Return False
        End If
        Return retval
    End Function

    ''' <summary>
    ''' For lt "INVOICE 42" and rt "INV", StartsWith sets the result to True while EqualsString
    ''' leaves it False. Numeric operators fall through without effect.
    ''' </summary>
    Private Sub Compare(ByRef lt As String, ByRef rt As String, ByRef evalResult As Boolean)
        Select Case _operator
            Case TermConditionOperator.EqualsString
                If lt.ToUpper() = rt.ToUpper() Then evalResult = True : Exit Select
            Case TermConditionOperator.NotEqualsString
                If lt.ToUpper() <> rt.ToUpper() Then evalResult = True : Exit Select
            Case TermConditionOperator.Contains
                If lt.ToUpper().Contains(rt.ToUpper()) Then evalResult = True : Exit Select
            Case TermConditionOperator.StartsWith
                If lt.ToUpper().StartsWith(rt.ToUpper()) Then evalResult = True : Exit Select
            Case TermConditionOperator.EndsWith
                If lt.ToUpper().EndsWith(rt.ToUpper()) Then evalResult = True : Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Ordering tests the left value against the right, so GreaterThan with 5 and 3 gives True;
    ''' text operators leave the result unchanged.
    ''' </summary>
    Private Sub Compare(ByRef lt As Single, ByRef rt As Single, ByRef evalResult As Boolean)
        Select Case _operator
            Case TermConditionOperator.EqualsNumeric
                If lt = rt Then evalResult = True : Exit Select
            Case TermConditionOperator.NotEqual
                If lt <> rt Then evalResult = True : Exit Select
            Case TermConditionOperator.GreaterThan
                If lt > rt Then evalResult = True : Exit Select
            Case TermConditionOperator.GreaterThanOrEqual
                If lt >= rt Then evalResult = True : Exit Select
            Case TermConditionOperator.LessThan
                If lt < rt Then evalResult = True : Exit Select
            Case TermConditionOperator.LessThanOrEqual
                If lt <= rt Then evalResult = True : Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' DateTime.Compare orders by ticks, so two dates one second apart are not equal under
    ''' EqualsNumeric.
    ''' </summary>
    Private Sub Compare(ByRef lt As DateTime, ByRef rt As DateTime, ByRef evalResult As Boolean)
        Select Case _operator
            Case TermConditionOperator.EqualsNumeric
                If DateTime.Compare(lt, rt) = 0 Then evalResult = True : Exit Select
            Case TermConditionOperator.NotEqual
                If DateTime.Compare(lt, rt) <> 0 Then evalResult = True : Exit Select
            Case TermConditionOperator.GreaterThan
                If DateTime.Compare(lt, rt) > 0 Then evalResult = True : Exit Select
            Case TermConditionOperator.GreaterThanOrEqual
                If DateTime.Compare(lt, rt) >= 0 Then evalResult = True : Exit Select
            Case TermConditionOperator.LessThan
                If DateTime.Compare(lt, rt) < 0 Then evalResult = True : Exit Select
            Case TermConditionOperator.LessThanOrEqual
                If DateTime.Compare(lt, rt) <= 0 Then evalResult = True : Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Because this term reports Boolean, a condition nested as a child of another sends its parent
    ''' into the Boolean branches of Evaluate.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a True/False  evaluation of the condition."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Condition"
        End Get
    End Property

    ''' <summary>
    ''' Renders as the left term's text, then "&lt;-", the operator description, "-&gt;" and the
    ''' right term's text, for example "A &lt;- = (Text) -&gt; B". The children get this Context
    ''' first, and a missing side gives "Setup incomplete".
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        If _leftterm IsNot Nothing AndAlso _rightterm IsNot Nothing Then
            _leftterm.Context = Me.Context
            _rightterm.Context = Me.Context
            Return String.Format("{0} <- {2} -> {1}", _leftterm.ToString(), _rightterm.ToString(), FBFunctions.GetEnumDescription(_operator))
        Else
            Return "Setup incomplete"
        End If
    End Function

    ''' <summary>
    ''' Only checks that both sides exist; the operator is not checked against the terms' types.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return _leftterm IsNot Nothing And _rightterm IsNot Nothing
    End Function
End Class
End Namespace
