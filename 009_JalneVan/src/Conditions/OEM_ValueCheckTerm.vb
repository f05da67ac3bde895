' Evaluates one value term and walks an ordered list of check/output pairs, returning the output
' of the first check that matches that value. Configuration runs through a WinForms editor:
' ConfigScreen builds the editor and fills it with one pair control per check via LoadPairs, and
' ConfigSave reads the value term and pairs back out of the editor's panel. Evaluate and the
' export/import members copy this term's Context onto each child term before calling it, so every
' child runs in the parent's context. Validate requires a value term and at least one check.
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Windows.Forms

Namespace Conditions
Public Class OEM_ValueCheckTerm
	Inherits Term
	Implements IARR_ExportImport

	Private m_ValueTerm As Term
	''' <summary>
	''' XML serialization of the value term goes through TermSerializer rather than the declared
	''' Term type.
	''' </summary>
	<XmlElement(Type:=GetType(TermSerializer))>
	Public Property ValueTerm() As Term
		Get
			Return m_ValueTerm
		End Get
		Set(ByVal value As Term)
			m_ValueTerm = value
		End Set
	End Property

	''' <summary>
	''' Starts as an empty list, so a new instance can be saved, sorted or validated without a null
	''' check.
	''' </summary>
	Private m_ListOfChecks As List(Of ValueCheckTermPair) = New List(Of ValueCheckTermPair)
	Public Property ListOfChecks() As List(Of ValueCheckTermPair)
		Get
			Return m_ListOfChecks
		End Get
		Set(ByVal value As List(Of ValueCheckTermPair))
			m_ListOfChecks = value
		End Set
	End Property

	''' <summary>
	''' Acts only when given the matching editor; any other control is ignored, and True is still
	''' returned.
	''' </summary>
	Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
		If TypeOf UC Is OEM_ValueCheckTermUC Then
			Dim IFUC As OEM_ValueCheckTermUC = CType(UC, OEM_ValueCheckTermUC)

			Me.m_ValueTerm = IFUC.TermUC_ValueCheck_ValueTerm.Term

			' The list is rebuilt in the panel's control order, so pairs removed in the editor
			' drop out.
			Me.m_ListOfChecks.Clear()
			For Each c As Control In IFUC.pnlChecks.Controls
				' Controls in the panel that are not pair editors are skipped.
				If TypeOf c Is ValueCheckTermPairUC Then
					Dim vUC As ValueCheckTermPairUC = CType(c, ValueCheckTermPairUC)
					Me.m_ListOfChecks.Add(vUC.ValueCheckTermPair)
				End If
			Next
		End If
		Return True
	End Function

	Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
		ValidateContext(Me.ShortDescription)
		Dim NewUC As OEM_ValueCheckTermUC = New OEM_ValueCheckTermUC
		' The editor's value term is set only when one exists; otherwise the editor keeps its own
		' default.
		If Not Me.m_ValueTerm Is Nothing Then
			NewUC.TermUC_ValueCheck_ValueTerm.Term = Me.m_ValueTerm
		End If
		' The inner value-term editor and the outer editor get the same Context.
		NewUC.TermUC_ValueCheck_ValueTerm.Context = Me.Context
		NewUC.Context = Me.Context
		LoadPairs(NewUC)
		Return NewUC
	End Function

	''' <summary>
	''' For Editing - allow for re-order.  Most likely, a scenario where a a child Pair is removed/added, and we just reload everything
	''' </summary>
	''' <param name="UC">Main UserControl for all of this</param>
	''' <remarks></remarks>
	Public Sub LoadPairs(ByVal UC As OEM_ValueCheckTermUC)
		'sort and add
		Me.m_ListOfChecks.Sort(Function(x, y) x.Order.CompareTo(y.Order))
		' The list was sorted by Order just above, so controls are added in ascending Order.
		' List.Sort is not stable, so pairs with equal Order may swap.
		For Each p In Me.m_ListOfChecks
			Dim pUC As ValueCheckTermPairUC = New ValueCheckTermPairUC(p)
			pUC.Context = Me.Context
			' These handlers let the outer editor react to a pair's selection and pass the pair's
			' term-loading events upward.
			AddHandler pUC.FBEvent_SelectionChanged, AddressOf UC.Pair_SelectionChanged
			AddHandler pUC.FBEvent_Before_TermsLoaded, AddressOf UC.Bubble_FBEvent_Before_TermsLoaded
			AddHandler pUC.FBEvent_After_TermsLoaded, AddressOf UC.Bubble_FBEvent_After_TermsLoaded
			' Controls are appended without clearing the panel first, so a reload needs an empty
			' panel to avoid duplicates.
			UC.pnlChecks.Controls.Add(pUC)
		Next
	End Sub

	Public Overrides Function Evaluate(ByVal Argument As Object) As Object
		m_ValueTerm.Context = Me.Context
		' The value term is evaluated once, with no argument, and its result is passed to every
		' check.
		Dim vEvaluatedValue As Object = m_ValueTerm.Evaluate(Nothing)

		' Sorting by Order makes the lowest-Order matching pair win, because the loop returns on
		' the first match.
		Me.m_ListOfChecks.Sort(Function(x, y) x.Order.CompareTo(y.Order))
		For Each v As ValueCheckTermPair In m_ListOfChecks
			v.CheckTerm.Context = Me.Context
			Dim CheckEvaluated As Object = v.CheckTerm.Evaluate(vEvaluatedValue)
			' The check term's own EvaluatedType picks the comparison. Any other type, such as
			' Unknown, never matches, and the loop moves on.
			Select Case v.CheckTerm.EvaluatedType
				Case FBEnumerations.RoutingRuleTermEvaluationType.String
					' The string comparison ignores case, so "abc" matches "ABC". If either side
					' is Nothing, the pair does not match.
					If vEvaluatedValue IsNot Nothing AndAlso CheckEvaluated IsNot Nothing AndAlso vEvaluatedValue.ToString.ToUpper = CheckEvaluated.ToString.ToUpper Then
						v.OutputTerm.Context = Me.Context
						' The output term receives the check's result, not the original value.
						Return v.OutputTerm.Evaluate(CheckEvaluated)
					End If
				Case FBEnumerations.RoutingRuleTermEvaluationType.Boolean
					Dim CheckBool As Boolean
					' Only the check's result is tested: "True" fires the output, while "False" or
					' an unparsable "yes" does not. The value is not compared here.
					If CheckEvaluated IsNot Nothing AndAlso Boolean.TryParse(CheckEvaluated.ToString, CheckBool) Then
						If CheckBool Then
							v.OutputTerm.Context = Me.Context
							Return v.OutputTerm.Evaluate(CheckEvaluated)
						End If
					End If
				Case FBEnumerations.RoutingRuleTermEvaluationType.Numeric
					Dim CheckNumberValue As Decimal
					Dim EvaluatedNumberValue As Decimal
					' Both sides are parsed as Decimal, so "5" and "5.00" are equal, while "5" and
					' "abc" fail the parse.
					If CheckEvaluated IsNot Nothing AndAlso vEvaluatedValue IsNot Nothing AndAlso Decimal.TryParse(CheckEvaluated.ToString, CheckNumberValue) AndAlso Decimal.TryParse(vEvaluatedValue.ToString, EvaluatedNumberValue) Then
						If CheckNumberValue = EvaluatedNumberValue Then
							v.OutputTerm.Context = Me.Context
							Return v.OutputTerm.Evaluate(CheckEvaluated)
						End If
					End If
				Case FBEnumerations.RoutingRuleTermEvaluationType.Date
					Dim CheckDateValue As Date
					Dim DateValue As Date
					' Both sides are parsed with the current culture and compared as whole Date
					' values, so differing times do not match.
					If CheckEvaluated IsNot Nothing AndAlso vEvaluatedValue IsNot Nothing AndAlso Date.TryParse(CheckEvaluated.ToString, CheckDateValue) AndAlso Date.TryParse(vEvaluatedValue.ToString, DateValue) Then
						If CheckDateValue = DateValue Then
							v.OutputTerm.Context = Me.Context
							Return v.OutputTerm.Evaluate(CheckEvaluated)
						End If
					End If
			End Select
		Next
		' Returned when the list is empty or no check matched.
		Return Nothing
	End Function

	Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
		Get
			Return My.Resources.ARR_ValueCheck
		End Get
	End Property

	Public Overrides ReadOnly Property LongDescription() As String
		Get
			Return "Value returned is the Output of the matching Check."
		End Get
	End Property

	Public Overrides ReadOnly Property ShortDescription() As String
		Get
			Return "Value Checks"
		End Get
	End Property

	''' <summary>
	''' Only presence is checked; the contents of each pair are not validated.
	''' </summary>
	Public Overrides Function Validate(ByRef message As String) As Boolean
		If Me.m_ValueTerm Is Nothing Then
			message = "Please enter a Value"
			Return False
		End If

		If Me.m_ListOfChecks.Count = 0 Then
			message = "Must contain at least one Check"
			Return False
		End If

		Return True
	End Function

	Public Overrides Function ToString() As String
		Return String.Format("Value Checks")
	End Function

	Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
		' The result type depends on whichever output term fires, so it cannot be fixed here.
		Return FBEnumerations.RoutingRuleTermEvaluationType.Unknown
	End Function

	''' <summary>
	''' Forwards export to the value term, then to each pair's check and output terms. Null children
	''' and children without the interface are skipped.
	''' </summary>
	Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
		If Not Me.m_ValueTerm Is Nothing Then
			If GetType(IARR_ExportImport).IsAssignableFrom(Me.m_ValueTerm.GetType) Then
				Me.m_ValueTerm.Context = Me.Context
				CType(Me.m_ValueTerm, IARR_ExportImport).ExportRequest()
			End If
		End If

		For Each c In Me.m_ListOfChecks
			If Not c.CheckTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.CheckTerm.GetType) Then
					c.CheckTerm.Context = Me.Context
					CType(c.CheckTerm, IARR_ExportImport).ExportRequest()
				End If
			End If
			If Not c.OutputTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.OutputTerm.GetType) Then
					c.OutputTerm.Context = Me.Context
					CType(c.OutputTerm, IARR_ExportImport).ExportRequest()
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Uses the same traversal order as ExportRequest, passing the shared error collection and Guid
	''' to each child.
	''' </summary>
	Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
		If Not Me.m_ValueTerm Is Nothing Then
			If GetType(IARR_ExportImport).IsAssignableFrom(Me.m_ValueTerm.GetType) Then
				Me.m_ValueTerm.Context = Me.Context
				CType(Me.m_ValueTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
			End If
		End If

		For Each c In Me.m_ListOfChecks
			If Not c.CheckTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.CheckTerm.GetType) Then
					c.CheckTerm.Context = Me.Context
					CType(c.CheckTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
				End If
			End If
			If Not c.OutputTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.OutputTerm.GetType) Then
					c.OutputTerm.Context = Me.Context
					CType(c.OutputTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Passes the same line item to each child in the same order, skipping null children and
	''' children without the interface.
	''' </summary>
	Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
		If Not Me.m_ValueTerm Is Nothing Then
			If GetType(IARR_ExportImport).IsAssignableFrom(Me.m_ValueTerm.GetType) Then
				Me.m_ValueTerm.Context = Me.Context
				CType(Me.m_ValueTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
			End If
		End If

		For Each c In Me.m_ListOfChecks
			If Not c.CheckTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.CheckTerm.GetType) Then
					c.CheckTerm.Context = Me.Context
					CType(c.CheckTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
				End If
			End If
			If Not c.OutputTerm Is Nothing Then
				If GetType(IARR_ExportImport).IsAssignableFrom(c.OutputTerm.GetType) Then
					c.OutputTerm.Context = Me.Context
					CType(c.OutputTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
				End If
			End If
		Next
	End Sub
End Class
End Namespace
