' Evaluates one value term, then walks check/output pairs in ascending Order and returns the
' output of the first pair whose check matches. How a check matches depends on the check term's
' own evaluated type. ConfigScreen builds the editor control, and LoadPairs fills it with one pair
' control per check. ConfigSave reads the editor back and replaces the stored list. The export and
' import requests are forwarded to the value term and to each pair's check and output terms that
' implement the interface, after this term's Context is pushed into them.
Namespace Conditions
Public Class ValueCheckTerm
    Inherits Term
    Implements IARR_ExportImport

    ''' <summary>
    ''' Holds the term whose result is compared against every check; stays Nothing until configured,
    ''' which Validate reports.
    ''' </summary>
    Private m_ValueTerm As Term
    ''' <summary>
    ''' Position in this list does not decide the check order; each pair's Order does, and the list
    ''' is sorted in place by it.
    ''' </summary>
    Private m_ListOfChecks As List(Of ValueCheckTermPair)

    Public Sub New()
        ' The list is created here so that Clear, Sort and Count work on a new instance; the
        ' property setter can still swap in another list.
        m_ListOfChecks = New List(Of ValueCheckTermPair)
    End Sub

    ''' <summary>
    ''' Makes XML serialization write this property through TermSerializer rather than as a plain
    ''' Term element.
    ''' </summary>
    <Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))>
    Public Property ValueTerm As Term
        Get
            Return m_ValueTerm
        End Get
        Set(value As Term)
            m_ValueTerm = value
        End Set
    End Property
    Public Property ListOfChecks As List(Of ValueCheckTermPair)
        Get
            Return m_ListOfChecks
        End Get
        Set(value As List(Of ValueCheckTermPair))
            m_ListOfChecks = value
        End Set
    End Property

    ''' <summary>
    ''' If the control is not a ValueCheckTermUC, nothing changes and True is still returned.
    ''' Otherwise the pairs are rebuilt in the panel's control order, and controls of other types
    ''' are skipped.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As UserControl) As Boolean

        If TypeOf UC Is ValueCheckTermUC Then
            Dim _UC As ValueCheckTermUC = DirectCast(UC, ValueCheckTermUC)

            ' Takes whatever the term editor holds, including Nothing, so Validate must catch an
            ' empty value.
            m_ValueTerm = _UC.TermUC_ValueCheck_ValueTerm.Term

            m_ListOfChecks.Clear()

            For Each c As Control In _UC.pnlChecks.Controls
                If TypeOf c Is ValueCheckTermPairUC Then
                    Dim _PairUC As ValueCheckTermPairUC = DirectCast(c, ValueCheckTermPairUC)
                    m_ListOfChecks.Add(_PairUC.ValueCheckTermPair)
                End If
            Next
        End If
        Return True
    End Function
    ''' <summary>
    ''' Context is pushed into the nested term editor and the outer control before LoadPairs runs.
    ''' The pair controls built there take their Context from this term.
    ''' </summary>
    Public Overrides Function ConfigScreen() As UserControl
        ValidateContext(Me.ShortDescription)
        Dim _UC As New ValueCheckTermUC
        If m_ValueTerm IsNot Nothing Then
            _UC.TermUC_ValueCheck_ValueTerm.Term = m_ValueTerm
        End If
        _UC.TermUC_ValueCheck_ValueTerm.Context = Me.Context

        _UC.Context = Me.Context
        Me.LoadPairs(_UC)
        Return _UC
    End Function

    ''' <summary>
    ''' Sorts the stored list itself, not a copy, and appends to the panel without clearing it, so
    ''' it expects a freshly built control. Each pair control's three events are wired to the outer
    ''' control so selection changes and term-loading notifications bubble up.
    ''' </summary>
    Public Sub LoadPairs(UC As ValueCheckTermUC)
        m_ListOfChecks.Sort(Function(x, y) x.Order.CompareTo(y.Order))

        For Each pair In m_ListOfChecks
            Dim _PairUC As New ValueCheckTermPairUC(pair)
            _PairUC.Context = Me.Context
            AddHandler _PairUC.FBEvent_SelectionChanged, AddressOf UC.Pair_SelectionChanged
            AddHandler _PairUC.FBEvent_Before_TermsLoaded, AddressOf UC.Bubble_FBEvent_Before_TermsLoaded
            AddHandler _PairUC.FBEvent_After_TermsLoaded, AddressOf UC.Bubble_FBEvent_After_TermsLoaded
            UC.pnlChecks.Controls.Add(_PairUC)
        Next


    End Sub

    ''' <summary>
    ''' The Argument is not used; the value term is evaluated once with no argument. Its result is
    ''' passed into each check term. A matching pair's output term receives the check result, not
    ''' the value result.
    ''' </summary>
    Public Overrides Function Evaluate(Argument As Object) As Object
        m_ValueTerm.Context = Me.Context
        Dim _ValueTermResult As Object = m_ValueTerm.Evaluate()


        m_ListOfChecks.Sort(Function(x, y) x.Order.CompareTo(y.Order))

        For Each _pair In m_ListOfChecks
            _pair.CheckTerm.Context = Me.Context
            Dim _CheckTermResult As Object = _pair.CheckTerm.Evaluate(_ValueTermResult)
            ' Check types not listed here, such as Unknown, never match, and the loop moves on to
            ' the next pair.
            Select Case _pair.CheckTerm.EvaluatedType
                Case FBEnumerations.RoutingRuleTermEvaluationType.String
                    ' The comparison ignores case because both sides are upper-cased, so a value
                    ' "abc" matches a check result "ABC". A null on either side is never a match.
                    If _ValueTermResult IsNot Nothing AndAlso _CheckTermResult IsNot Nothing AndAlso _ValueTermResult.ToString.ToUpper = _CheckTermResult.ToString.ToUpper Then
                        _pair.OutputTerm.Context = Me.Context
                        Return _pair.OutputTerm.Evaluate(_CheckTermResult)
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.Boolean
                    Dim _blnVal As Boolean
                    ' The value result is not compared here. The pair matches when the check
                    ' result parses as True, so the check acts as a predicate over the value it
                    ' was given; "True" matches, but "1" does not parse.
                    If _CheckTermResult IsNot Nothing AndAlso [Boolean].TryParse(_CheckTermResult.ToString, _blnVal) Then
                        If _blnVal = True Then
                            _pair.OutputTerm.Context = Me.Context
                            Return _pair.OutputTerm.Evaluate(_CheckTermResult)
                        End If
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                    If _ValueTermResult IsNot Nothing Then
                        Dim _DecVal As Decimal
                        Dim _Result As Decimal
                        ' Both sides must parse as Decimal and be equal. Decimal equality ignores
                        ' scale, so "5" and "5.00" match; parsing follows the current culture.
                        If _CheckTermResult IsNot Nothing AndAlso Decimal.TryParse(_CheckTermResult.ToString, _DecVal) Then
                            If Decimal.TryParse(_ValueTermResult.ToString, _Result) Then
                                If _DecVal = _Result Then
                                    _pair.OutputTerm.Context = Me.Context
                                    Return _pair.OutputTerm.Evaluate(_CheckTermResult)
                                End If
                            End If
                        End If
                    End If
                Case FBEnumerations.RoutingRuleTermEvaluationType.Date
                    Dim _datVal As DateTime
                    Dim _datResult As DateTime
                    ' Both sides parse with the current culture and compare as full DateTime
                    ' values. A date-only string becomes midnight, so it equals a value only if
                    ' that value also has no time part.
                    If _CheckTermResult IsNot Nothing AndAlso Date.TryParse(_CheckTermResult.ToString, _datVal) Then
                        If _ValueTermResult IsNot Nothing AndAlso Date.TryParse(_ValueTermResult.ToString, _datResult) Then
                            If _datVal = _datResult Then
                                _pair.OutputTerm.Context = Me.Context
                                Return _pair.OutputTerm.Evaluate(_CheckTermResult)
                            End If
                        End If
                    End If
            End Select
        Next
        ' Reached when the list is empty or no pair matched.
        Return Nothing

    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_ValueCheck
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Value returned is the Output of the matching Check."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "Value Checks"
        End Get
    End Property

    ''' <summary>
    ''' Checks only that a value term exists and at least one pair exists; the pairs' own terms are
    ''' not validated here.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean

        If m_ValueTerm Is Nothing Then
            message = "Please enter a Value"
            Return False
        End If

        If m_ListOfChecks.Count = 0 Then
            message = "Must contain at least one Check"
            Return False
        End If

        Return True
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Value Checks")
    End Function

    ''' <summary>
    ''' Reports Unknown because the result comes from whichever output term matches, so its type
    ''' varies.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Unknown
    End Function

    ''' <summary>
    ''' Context is set before each forwarded call so the nested terms work against this term's
    ''' context. Null terms and terms without the interface are skipped.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

        If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
            m_ValueTerm.Context = Context
            DirectCast(m_ValueTerm, IARR_ExportImport).ExportRequest()
        End If

        For Each Pair As ValueCheckTermPair In m_ListOfChecks
            If Pair.CheckTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.CheckTerm.GetType) Then
                Pair.CheckTerm.Context = Context
                DirectCast(Pair.CheckTerm, IARR_ExportImport).ExportRequest()
            End If

            If Pair.OutputTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.OutputTerm.GetType) Then
                Pair.OutputTerm.Context = Context
                DirectCast(Pair.OutputTerm, IARR_ExportImport).ExportRequest()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the terms in the same order as export and passes the same lineItems collection and
    ''' di_Guid to each nested term.
    ''' </summary>
    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
            m_ValueTerm.Context = Context
            DirectCast(m_ValueTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
        End If

        For Each Pair As ValueCheckTermPair In m_ListOfChecks
            If Pair.CheckTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.CheckTerm.GetType) Then
                Pair.CheckTerm.Context = Context
                DirectCast(Pair.CheckTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

            If Pair.OutputTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.OutputTerm.GetType) Then
                Pair.OutputTerm.Context = Context
                DirectCast(Pair.OutputTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Offers the single line item to the value term and then to each pair's check and output terms
    ''' that implement the interface.
    ''' </summary>
    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
            m_ValueTerm.Context = Context
            DirectCast(m_ValueTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
        End If

        For Each Pair As ValueCheckTermPair In m_ListOfChecks
            If Pair.CheckTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.CheckTerm.GetType) Then
                Pair.CheckTerm.Context = Context
                DirectCast(Pair.CheckTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

            If Pair.OutputTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(Pair.OutputTerm.GetType) Then
                Pair.OutputTerm.Context = Context
                DirectCast(Pair.OutputTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If
        Next
    End Sub
End Class
End Namespace
