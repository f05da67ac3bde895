' A routing-rule condition that compares a left and a right term with a chosen operator and yields
' True or False. ConfigScreen loads the stored terms and operator into a TermConditionUC, and
' ConfigSave copies the user's choices back. Evaluate first handles list terms, then picks a
' numeric/date or text path from the operator's value and the terms' evaluated types, converts
' both sides, and hands them to a Compare overload that sets the result. Before terms are
' evaluated, exported, imported or printed, the condition's Context is copied into them, so
' Context must be set beforehand.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports DiagramDesigner.Resources

Namespace Conditions

    ''' <summary>
    ''' The condition owns its two terms and the operator, and it keeps their Context in step with
    ''' its own each time it uses them.
    ''' </summary>
    Public Class TermCondition
        Inherits Condition
        Implements IARR_ExportImport
        ''' <summary>
        ''' Member values follow declaration order: 0–4 are text operators, 5–10 are numeric/date
        ''' operators and 11 is InRange. Evaluate relies on this order through its range checks.
        ''' InRange falls into neither range, so it only succeeds through the list path.
        ''' </summary>
        Public Enum TermConditionOperator
            <Description("= (Text)")> EqualsString
            <Description("!= (Text)")> NotEqualsString
            <Description("Contains (Text)")> Contains
            <Description("Starts With (Text)")> StartsWith
            <Description("Ends With (Text)")> EndsWith
            <Description("= (Numeric & Date)")> EqualsNumeric
            <Description("!= (Numeric & Date)")> NotEqual
            <Description("> (Numeric & Date)")> GreaterThan
            <Description(">= (Numeric & Date)")> GreaterThanOrEqual
            <Description("< (Numeric & Date)")> LessThan
            <Description("<= (Numeric & Date)")> LessThanOrEqual
            <Description("In")> InRange
        End Enum

        ''' <summary>
        ''' The explicit values match the members of TermConditionOperator with the same names, so a
        ''' value picked from this subset can be stored directly in _operator. For example, Contains
        ''' = 2 is also Contains in the full enum.
        ''' </summary>
        Public Enum TermConditionOperatorList
            <Description("=")> EqualsString = 0
            <Description("Contains")> Contains = 2
            <Description("In")> InRange = 11
        End Enum

        ''' <summary>
        ''' Values 5–10 line up with EqualsNumeric through LessThanOrEqual in the full enum, which
        ''' are the values Evaluate's numeric/date range accepts.
        ''' </summary>
        Public Enum TermConditionOperatorDate
            <Description("= (Numeric & Date)")> EqualsNumeric = 5
            <Description("!= (Numeric & Date)")> NotEqual = 6
            <Description("> (Numeric & Date)")> GreaterThan = 7
            <Description(">= (Numeric & Date)")> GreaterThanOrEqual = 8
            <Description("< (Numeric & Date)")> LessThan = 9
            <Description("<= (Numeric & Date)")> LessThanOrEqual = 10

        End Enum

        Public Enum TermConditionOperatorNumeric
            <Description("= (Numeric & Date)")> EqualsNumeric = 5
            <Description("!= (Numeric & Date)")> NotEqual = 6
            <Description("> (Numeric & Date)")> GreaterThan = 7
            <Description(">= (Numeric & Date)")> GreaterThanOrEqual = 8
            <Description("< (Numeric & Date)")> LessThan = 9
            <Description("<= (Numeric & Date)")> LessThanOrEqual = 10
        End Enum

        ''' <summary>
        ''' The implicit values 0–4 coincide with the first five members of the full enum, which is
        ''' the text range in Evaluate.
        ''' </summary>
        Public Enum TermConditionOperatorString
            <Description("= (Text)")> EqualsString
            <Description("!= (Text)")> NotEqualsString
            <Description("Contains (Text)")> Contains
            <Description("Starts With (Text)")> StartsWith
            <Description("Ends With (Text)")> EndsWith
        End Enum

        Private _leftTerm As Term
        ''' <summary>
        ''' Both terms are written to and read from XML through the TermSerializer type named in the
        ''' attribute.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property LeftTerm() As Term
            Get
                Return _leftTerm
            End Get
            Set(ByVal value As Term)
                _leftTerm = value
            End Set
        End Property

        Private _rightTerm As Term
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property RightTerm() As Term
            Get
                Return _rightTerm
            End Get
            Set(ByVal value As Term)
                _rightTerm = value
            End Set
        End Property

        ''' <summary>
        ''' ConfigScreen, Evaluate, every Compare overload and ToString read this value, so it
        ''' decides which branch and which comparison run.
        ''' </summary>
        Private _operator As TermConditionOperator
        Public Property C_Operator() As TermConditionOperator
            Get
                Return _operator
            End Get
            Set(ByVal value As TermConditionOperator)
                _operator = value
            End Set
        End Property

        Public Overrides Function ConfigSave(UC As UserControl) As Boolean
            ValidateContext(ShortDescription)

            ' Any other control leaves the terms and the operator unchanged, but the method still
            ' reports success.
            If TypeOf UC Is TermConditionUC Then
                Dim conUC As TermConditionUC = UC
                _leftTerm = conUC.LeftTermUC.Term
                _rightTerm = conUC.RightTermUC.Term
                ' SelectedValue is turned into text and parsed as an Integer, which is then stored
                ' as the enum. A value that is not a number makes Integer.Parse throw.
                _operator = Integer.Parse(CStr(conUC.cboOperator.SelectedValue))
            End If

            Return True
        End Function

        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(ShortDescription)

            Dim uc As New TermConditionUC
            uc.Context = Context
            uc.LeftTermUC.Term = _leftTerm
            uc.LeftTermUC.UpdateText()
            uc.RightTermUC.Term = _rightTerm
            uc.RightTermUC.UpdateText()

            ' The combo box first lists every TermConditionOperator through the Value and Display
            ' columns of the generated table. UpdateOperators is then called with one of the term
            ' controls.
            Dim ds As DataSet = FBFunctions.DatasetFromEnumeration("TermConditionOperator")
            uc.cboOperator.ValueMember = "Value"
            uc.cboOperator.DisplayMember = "Display"
            uc.cboOperator.DataSource = ds.Tables(0)

            ' A right-hand ListTerm that evaluates as Object drives the operator list. In every
            ' other case the left term drives it.
            If uc.RightTermUC.Term IsNot Nothing AndAlso
               (uc.RightTermUC.Term.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Object AndAlso TypeOf uc.RightTermUC.Term Is ListTerm) Then
                uc.UpdateOperators(uc.RightTermUC)
            Else
                uc.UpdateOperators(uc.LeftTermUC)
            End If


            ' The stored operator is found by selecting each item in turn until its value matches.
            ' If no item matches, the last item stays selected. Every assignment to SelectedIndex
            ' may raise the combo box's selection events.
            For i As Integer = 0 To uc.cboOperator.Items.Count - 1
                uc.cboOperator.SelectedIndex = i
                If uc.cboOperator.SelectedValue = _operator Then
                    Exit For
                End If
            Next

            Return uc
        End Function

        Public Overrides Function Evaluate() As Boolean
            ValidateContext(ShortDescription)

            ' Evaluate assumes both terms exist, which is what Validate checks. It does not call
            ' Validate itself.
            _leftTerm.Context = Context
            _rightTerm.Context = Context
            Dim evalResult As Boolean = False
            Dim ltStr, rtStr As String
            Dim ltNum, rtNum, ltDec, rtDec As Single
            Dim ltDateTime, rtDateTime As DateTime
            Dim lt, rt As Object

            ' Lists are handled separately to support the range comparison:
            If TypeOf _leftTerm Is ListTerm OrElse TypeOf _rightTerm Is ListTerm Then
                lt = _leftTerm.Evaluate()
                rt = _rightTerm.Evaluate()

                If TypeOf lt Is List(Of Object) Then
                    Return EvaluateListObject(lt, rt)
                ElseIf TypeOf rt Is List(Of Object) Then
                    Return EvaluateListObject(rt, lt)
                End If

            End If

            ' Operators 5–10 take the numeric/date path.
            If (_operator >= TermConditionOperator.EqualsNumeric And _operator <= TermConditionOperator.LessThanOrEqual) Then
                lt = _leftTerm.Evaluate()
                rt = _rightTerm.Evaluate()

                ' A FindWFUserTerm that returns the text "NOTFOUND" makes every numeric operator
                ' fail, NotEqual included.
                If TypeOf _leftTerm Is FindWFUserTerm OrElse TypeOf _rightTerm Is FindWFUserTerm Then
                    If (TypeOf lt Is String AndAlso lt = "NOTFOUND") OrElse
                        (TypeOf rt Is String AndAlso rt = "NOTFOUND") Then
                        Return False
                    End If
                End If

                ' Special Case:  When comparing a Boolean term to a Numeric term, compare as 0/1 (0=false; 1=true).
                If _leftTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Or _rightTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
                    If _operator = TermConditionOperator.EqualsNumeric Or _operator = TermConditionOperator.NotEqual Then
                        ltNum = Convert.ToSingle(ToBooleanValue(_leftTerm.Evaluate()))      ' Convert Left to Boolean and get as T/F, then convert to 0/1.
                        rtNum = Convert.ToSingle(ToBooleanValue(_rightTerm.Evaluate(ltNum)))      ' Convert Right to Boolean and get as T/F, then convert to 0/1.
                    Else
                        Return False           ' Not supported for strings
                    End If
                    Compare(ltNum, rtNum, evalResult)
                ElseIf _leftTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric AndAlso TypeOf _rightTerm Is UserPropertyTerm Then

                    ltNum = _leftTerm.Evaluate()
                    rtNum = _rightTerm.Evaluate()

                    Compare(ltNum, rtNum, evalResult)

                ElseIf _leftTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric AndAlso _rightTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                    ltNum = _leftTerm.Evaluate()
                    rtNum = _rightTerm.Evaluate(ltNum)

                    Compare(ltNum, rtNum, evalResult)
                ElseIf _leftTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then

                    ' An empty Date-typed right value, or text that TryParse rejects, leaves
                    ' rtDateTime at DateTime.MinValue. For example, GreaterThan against an empty
                    ' right date is True for any real left date. Any exception while converting is
                    ' wrapped in an FBException that names the route step.
                    Try

                        ' Force DATE comparison.
                        ltDateTime = _leftTerm.Evaluate()
                        If _rightTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Date Then
                            If Not String.IsNullOrEmpty(_rightTerm.Evaluate()) Then
                                rtDateTime = _rightTerm.Evaluate(ltDateTime)
                            End If
                        Else
                            Date.TryParse(_rightTerm.Evaluate(ltDateTime), rtDateTime)
                        End If
                        Compare(ltDateTime, rtDateTime, evalResult)
                    Catch ex As Exception
                        Throw New FBException(String.Format("Expected Date on step '{0}'", Context.RouteStep.Name), ex, Context.Business)
                    End Try


                Else
                    ' This fallback covers the remaining type pairs by parsing the left value as
                    ' text into a Single. If that parse fails, the condition is False.
                    If Single.TryParse(_leftTerm.Evaluate(), ltDec) Then
                        If _rightTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                            rtDec = _rightTerm.Evaluate(ltDec)
                        Else

                            ' For the UI cultures fr, fr-FR and fr-CA, dots in the right value are
                            ' replaced with commas before parsing, so "3.5" becomes "3,5". The
                            ' left value is not rewritten, and the parse itself uses the current
                            ' culture.
                            Dim cultureInfo() As String = {"fr", "fr-FR", "fr-CA"}
                            Dim dec As String

                            If cultureInfo.Contains(Threading.Thread.CurrentThread.CurrentUICulture.Name) Then
                                dec = _rightTerm.Evaluate(ltDec)
                                dec = dec.Replace(".", ",")

                                If Not Single.TryParse(dec, rtDec) Then Return False
                            Else
                                If Not Single.TryParse(_rightTerm.Evaluate(ltDec), rtDec) Then
                                    Return False ' Could not parse Right Term as Single (not literal and not numeric Term)
                                End If
                            End If
                        End If
                    Else
                        Return False ' Could not parse Left Term as Single (not literal and not numeric Term)
                    End If
                    Compare(ltDec, rtDec, evalResult)
                End If
            ElseIf (_operator >= TermConditionOperator.EqualsString And _operator <= TermConditionOperator.EndsWith) Then

                lt = _leftTerm.Evaluate()
                rt = _rightTerm.Evaluate()

                ' Special Case:  When comparing a Boolean term to any other term, compare as string value forced to upper case.
                If _leftTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Or _rightTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Boolean Then
                    If _operator = TermConditionOperator.EqualsString Or _operator = TermConditionOperator.NotEqualsString Then
                        If lt IsNot Nothing Then
                            ltStr = Convert.ToString(Convert.ToBoolean(lt)).ToUpper()
                        Else
                            ltStr = String.Empty
                        End If
                        rtStr = Convert.ToString(Convert.ToBoolean(_rightTerm.Evaluate(ltStr))).ToUpper()
                    Else
                        Return False  ' Not supported for numbers
                    End If
                Else
                    ' Convert.ToString turns Nothing into an empty string, so a term with no value
                    ' compares as "".
                    ltStr = Convert.ToString(lt).ToUpper
                    rtStr = Convert.ToString(rt).ToUpper
                End If

                Compare(ltStr, rtStr, evalResult)
            Else
                ' InRange without a list result lands here and is False, as is any value outside
                ' both ranges.
                Return False
            End If

            Return evalResult
        End Function

        ''' <summary>
        ''' Returns True when any list element equals the single value. It tries Boolean, then
        ''' String, then Decimal, then DateTime, and uses the first kind that fits both values. And
        ''' does not short-circuit, so both parses always run. Strings are compared exactly and
        ''' case-sensitively. For example, list {"5", 7} against "5.0" gives False: "5" is compared
        ''' only as text, and 7 versus 5.0 fails as a Decimal.
        ''' </summary>
        Private Function EvaluateListObject(ByVal lto As Object, ByVal rto As Object) As Boolean
            Dim retVal As Boolean

            ' The non-Boolean, non-String branches call ToString on both values, so the elements
            ' and the single value are expected to be non-null.
            For Each to1 As Object In CType(lto, List(Of Object))
                If TypeOf to1 Is Boolean And TypeOf rto Is Boolean Then
                    If CType(to1, Boolean) = CType(rto, Boolean) Then         ' equals for Boolean
                        retVal = True
                        Exit For
                    End If
                ElseIf TypeOf to1 Is String And TypeOf rto Is String Then
                    If to1.ToString = rto.ToString Then         ' equals for Strings
                        retVal = True
                        Exit For
                    End If
                Else
                    Dim ltDec, rtDec As Decimal
                    If Decimal.TryParse(to1.ToString, ltDec) And Decimal.TryParse(rto.ToString, rtDec) Then
                        If ltDec = rtDec Then         ' equals for Decimal
                            retVal = True
                            Exit For
                        End If
                    Else
                        Dim ltDT, rtDT As DateTime
                        If DateTime.TryParse(to1.ToString, ltDT) And DateTime.TryParse(rto.ToString, rtDT) Then
                            If ltDT = rtDT Then         ' equals for Date
                                retVal = True
                                Exit For
                            End If

                        End If
                    End If
                End If


            Next
            Return retVal
        End Function

        ''' <summary>
        ''' Converts a term value to Boolean, reading the text "1" as True and "0" as False.
        ''' </summary>
        Friend Shared Function ToBooleanValue(ByVal value As Object) As Boolean
            ' Only text gets the "1"/"0" mapping, after trimming. Other text such as "True" or
            ' "false" goes to Convert.ToBoolean, which throws on words like "yes". Numbers are
            ' True when non-zero, and Nothing gives False.
            If TypeOf value Is String Then
                Dim s As String = CStr(value).Trim()
                If s = "1" Then Return True
                If s = "0" Then Return False
            End If
            Return Convert.ToBoolean(value)
        End Function

        ''' <summary>
        ''' Each Compare overload can only set evalResult to True and never resets it, so callers
        ''' start it at False. An operator outside this overload's range leaves evalResult
        ''' unchanged, which means False.
        ''' </summary>
        Private Overloads Sub Compare(ByRef lt As String, ByRef rt As String, ByRef evalResult As Boolean)
            Select Case _operator
                Case TermConditionOperator.EqualsString
                    If lt.ToUpper = rt.ToUpper Then evalResult = True
                Case TermConditionOperator.NotEqualsString
                    If lt.ToUpper <> rt.ToUpper Then evalResult = True
                Case TermConditionOperator.Contains
                    If lt.ToUpper.Contains(rt.ToUpper) Then evalResult = True
                Case TermConditionOperator.StartsWith
                    If lt.ToUpper.StartsWith(rt.ToUpper) Then evalResult = True
                Case TermConditionOperator.EndsWith
                    If lt.ToUpper.EndsWith(rt.ToUpper) Then evalResult = True
            End Select
        End Sub

        ''' <summary>
        ''' Values are compared as Single, so the sides are equal only if their single-precision
        ''' values match exactly.
        ''' </summary>
        Private Overloads Sub Compare(ByRef lt As Single, ByRef rt As Single, ByRef evalResult As Boolean)
            Select Case _operator
                Case TermConditionOperator.EqualsNumeric
                    If lt = rt Then evalResult = True
                Case TermConditionOperator.NotEqual
                    If lt <> rt Then evalResult = True
                Case TermConditionOperator.GreaterThan
                    If lt > rt Then evalResult = True
                Case TermConditionOperator.GreaterThanOrEqual
                    If lt >= rt Then evalResult = True
                Case TermConditionOperator.LessThan
                    If lt < rt Then evalResult = True
                Case TermConditionOperator.LessThanOrEqual
                    If lt <= rt Then evalResult = True
            End Select
        End Sub

        ''' <summary>
        ''' Equality includes the time of day. A date at midnight is not equal to the same day at
        ''' 14:00, but it is LessThan it.
        ''' </summary>
        Private Overloads Sub Compare(ByRef lt As DateTime, ByRef rt As DateTime, ByRef evalResult As Boolean)
            Select Case _operator
                Case TermConditionOperator.EqualsNumeric
                    If lt = rt Then evalResult = True
                Case TermConditionOperator.NotEqual
                    If lt <> rt Then evalResult = True
                Case TermConditionOperator.GreaterThan
                    If lt > rt Then evalResult = True
                Case TermConditionOperator.GreaterThanOrEqual
                    If lt >= rt Then evalResult = True
                Case TermConditionOperator.LessThan
                    If lt < rt Then evalResult = True
                Case TermConditionOperator.LessThanOrEqual
                    If lt <= rt Then evalResult = True
            End Select
        End Sub

        ''' <summary>
        ''' The message is never set. The check only confirms that both terms exist, not that the
        ''' operator suits them.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return (_leftTerm IsNot Nothing And _rightTerm IsNot Nothing)
        End Function

        Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_AlwaysTrue
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Value returned is a True/False depending on if the condition is met."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "Condition"
            End Get
        End Property

        ''' <summary>
        ''' The operator's description sits between the two terms, for example "Amount &lt;- &gt;
        ''' (Numeric &amp; Date) -&gt; 100". Context is pushed first so each term can describe
        ''' itself.
        ''' </summary>
        Public Overrides Function ToString() As String
            If _leftTerm IsNot Nothing AndAlso _rightTerm IsNot Nothing Then
                _leftTerm.Context = Context
                _rightTerm.Context = Context
                Return String.Format("{0} <- {2} -> {1}", _leftTerm.ToString(), _rightTerm.ToString(), GetDescription(_operator))
            Else
                Return "Setup incomplete"
            End If
        End Function

        ''' <summary>
        ''' Reads the DescriptionAttribute through reflection and falls back to the member name when
        ''' there is none. The value passed in must be a defined enum member so that GetField finds
        ''' it.
        ''' </summary>
        Private Function GetDescription(ByVal enumConstant As [Enum]) As String
            Dim fi = enumConstant.GetType().GetField(enumConstant.ToString())
            Dim attributes = DirectCast(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

            If attributes.Length > 0 Then
                Return attributes(0).Description
            Else
                Return enumConstant.ToString()
            End If
        End Function

        ''' <summary>
        ''' Both terms are expected to be set, because GetType is called on each. The left term is
        ''' handled before the right, and each gets the current Context just before its request.
        ''' </summary>
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

            'Checking for property terms in the Left and Right Terms
            'If exists perform ExportRequest On them
            If GetType(IARR_ExportImport).IsAssignableFrom(LeftTerm.GetType) Then
                LeftTerm.Context = Context
                DirectCast(LeftTerm, IARR_ExportImport).ExportRequest()
            End If
            If GetType(IARR_ExportImport).IsAssignableFrom(RightTerm.GetType) Then
                RightTerm.Context = Context
                DirectCast(RightTerm, IARR_ExportImport).ExportRequest()
            End If

        End Sub
        ''' <summary>
        ''' Both terms receive the same collection and the same Guid, left term first.
        ''' </summary>
        Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

            'Call ImportRequest on terms that implement IARR_ExportImport
            If GetType(IARR_ExportImport).IsAssignableFrom(LeftTerm.GetType) Then
                LeftTerm.Context = Context
                DirectCast(LeftTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

            If GetType(IARR_ExportImport).IsAssignableFrom(RightTerm.GetType) Then
                RightTerm.Context = Context
                DirectCast(RightTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

        End Sub

        ''' <summary>
        ''' The same line item is offered to both terms in turn.
        ''' </summary>
        Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest

            'Call ImportResolveRequest on terms that implement IARR_ExportImport
            If GetType(IARR_ExportImport).IsAssignableFrom(LeftTerm.GetType) Then
                LeftTerm.Context = Context
                DirectCast(LeftTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

            If GetType(IARR_ExportImport).IsAssignableFrom(RightTerm.GetType) Then
                RightTerm.Context = Context
                DirectCast(RightTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

        End Sub

    End Class

End Namespace
