' Holds an ordered list of value/term pairs and evaluates them into one flat list of values.
' ConfigScreen builds a ListTermUC that LoadPairs fills with one control per pair. ConfigSave
' later rebuilds m_ListOfTerms from the pair controls still in that panel, so edits happen on the
' controls and are copied back only on save. LoadPairs and Evaluate both sort the stored list by
' Order in place before using it. Export and import requests are passed on to each check term that
' also supports them, after that term receives this term's Context.
Namespace Conditions
    Public Class ListTerm
        Inherits Term
        Implements IARR_ExportImport

        ''' <summary>
        ''' The stored pairs. Each supplies a CheckTerm to evaluate and an Order that fixes its
        ''' position.
        ''' </summary>
        Private m_ListOfTerms As New List(Of ValueCheckTermPair)

        ''' <summary>
        ''' A list assigned here replaces the stored one outright. The export and import methods
        ''' check for Nothing before walking it.
        ''' </summary>
        Property ListOfTerms() As List(Of ValueCheckTermPair)
            Get
                Return m_ListOfTerms
            End Get
            Set(value As List(Of ValueCheckTermPair))
                m_ListOfTerms = value
            End Set
        End Property

        Public Overrides Function ConfigSave(UC As UserControl) As Boolean
            If TypeOf UC Is ListTermUC Then
                Dim TCUC As ListTermUC = DirectCast(UC, ListTermUC)
                ' Clearing first means pairs removed in the editor drop out. The list is rebuilt
                ' in the panel's control order, taking each pair object from its control.
                m_ListOfTerms.Clear()
                For Each Ctl As Control In TCUC.pnlTerms.Controls
                    If TypeOf Ctl Is ValueCheckTermPairUC Then
                        Dim Pair As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                        m_ListOfTerms.Add(Pair.ValueCheckTermPair)
                    End If
                Next
            End If
            ' Returns True whatever control is passed. For any control other than a ListTermUC,
            ' the stored list is left unchanged.
            Return True
        End Function

        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(Me.ShortDescription)

            Dim UC As New ListTermUC
            UC.Context = Me.Context
            LoadPairs(UC)
            Return UC
        End Function

        Public Sub LoadPairs(ByVal UC As ListTermUC)
            ' Sorting in place reorders the stored list itself, so later saves and evaluations see
            ' the same order.
            m_ListOfTerms.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            For Each Pair In m_ListOfTerms
                Dim ctlPair As New ValueCheckTermPairUC(Pair)
                ctlPair.Context = Me.Context
                ' The output term is hidden because only CheckTerm is evaluated here. The check
                ' term is widened into the freed space: an output term 100 wide adds 97 to the
                ' check term's width.
                ctlPair.TermUC_ValueCheckTermPair_OutputTerm.Visible = False
                With ctlPair.TermUC_ValueCheckTermPair_CheckTerm
                    .Width = .Width + (ctlPair.TermUC_ValueCheckTermPair_OutputTerm.Width - 3)
                End With
                ' These handlers let the list control keep a single selection and re-raise each
                ' pair's term-loading events.
                AddHandler ctlPair.FBEvent_SelectionChanged, AddressOf UC.Pair_SelectionChanged
                AddHandler ctlPair.FBEvent_Before_TermsLoaded, AddressOf UC.Bubble_FBEvent_Before_TermsLoaded
                AddHandler ctlPair.FBEvent_After_TermsLoaded, AddressOf UC.Bubble_FBEvent_After_TermsLoaded
                UC.pnlTerms.Controls.Add(ctlPair)
            Next
        End Sub

        ''' <summary>
        ''' Argument is ignored. Each check term is evaluated with Nothing after it receives this
        ''' term's Context.
        ''' </summary>
        Public Overrides Function Evaluate(Argument As Object) As Object
            Dim retVal As New List(Of Object)
            m_ListOfTerms.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            For Each Pair In m_ListOfTerms
                Pair.CheckTerm.Context = Me.Context
                Dim TermValue = Pair.CheckTerm.Evaluate(Nothing)
                ' Flattens one level. If pair 1 yields 5 and pair 2 yields a List(Of Object)
                ' holding a and b, the result is 5, a, b. Lists of any other element type are
                ' added as a single item, and lists nested inside a returned list stay nested.
                If TypeOf TermValue Is List(Of Object) Then
                    For Each Value In DirectCast(TermValue, List(Of Object))
                        retVal.Add(Value)
                    Next
                Else
                    retVal.Add(TermValue)
                End If
            Next
            ' An empty stored list yields an empty result list, the case Validate reports.
            Return retVal
        End Function

        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.FB_Revisions_16
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "Value returned is a list of values from the configured list box."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "List"
            End Get
        End Property

        Public Overrides Function Validate(ByRef message As String) As Boolean
            ' Only emptiness is checked. The individual check terms are not validated here.
            If m_ListOfTerms.Count = 0 Then
                message = "Must contain at least one value"
                Return False
            Else
                Return True
            End If
        End Function

        Public Overrides Function ToString() As String
            Return "List"
        End Function

        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.Object
        End Function

        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            If m_ListOfTerms IsNot Nothing Then
                For Each Value In m_ListOfTerms
                    Dim arrTerm = Value.CheckTerm
                    ' Terms without the interface are skipped. IsAssignableFrom on the runtime
                    ' type also matches terms that get the interface through a base class.
                    If GetType(IARR_ExportImport).IsAssignableFrom(arrTerm.GetType) Then
                        arrTerm.Context = Context
                        DirectCast(arrTerm, IARR_ExportImport).ExportRequest()
                    End If
                Next
            End If
        End Sub

        Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            If m_ListOfTerms IsNot Nothing Then
                For Each Value In m_ListOfTerms
                    Dim arrTerm = Value.CheckTerm
                    ' Same filtering as in ExportRequest, with the import arguments passed through
                    ' unchanged.
                    If GetType(IARR_ExportImport).IsAssignableFrom(arrTerm.GetType) Then
                        arrTerm.Context = Context
                        DirectCast(arrTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
                    End If
                Next
            End If
        End Sub

        Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            If m_ListOfTerms IsNot Nothing Then
                For Each Value In m_ListOfTerms
                    Dim arrTerm = Value.CheckTerm
                    ' Same filtering again, forwarding the single line item to each capable term.
                    If GetType(IARR_ExportImport).IsAssignableFrom(arrTerm.GetType) Then
                        arrTerm.Context = Context
                        DirectCast(arrTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
                    End If
                Next
            End If
        End Sub
        
    End Class

End Namespace
