' A term that evaluates to one flat list built from an ordered set of value/check term pairs.
' ConfigScreen builds an OEM_ListTermUC, and LoadPairs adds one pair editor per entry, sorted by
' Order, with the output side hidden so only the check term is edited. ConfigSave rebuilds the
' list from those editors in panel order. Evaluate runs each check term under this term's context
' and merges their results. Export and import calls are passed on to each check term that supports
' them, after this term's context is handed down.
Imports JalneVan.Core.Models

Namespace Conditions
    Public Class OEM_ListTerm
        Inherits Term
        Implements IARR_ExportImport

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The list starts empty rather than Nothing, but the setter can assign Nothing, and the
        ''' export/import methods check for that case.
        ''' </summary>
        Private m_ListOfTerms As New List(Of ValueCheckTermPair)
        Public Property ListOfTerms() As List(Of ValueCheckTermPair)
            Get
                Return m_ListOfTerms
            End Get
            Set(ByVal value As List(Of ValueCheckTermPair))
                m_ListOfTerms = value
            End Set
        End Property

        ''' <summary>
        ''' The list is cleared before it is read back, so pairs whose editors were removed are
        ''' dropped. A control of another type leaves the list untouched. True is returned in every
        ''' case.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
            If TypeOf UC Is OEM_ListTermUC Then
                Dim mv As OEM_ListTermUC = DirectCast(UC, OEM_ListTermUC)

                m_ListOfTerms.Clear()
                ' The pairs follow the panel's control order, and controls that are not pair
                ' editors are skipped.
                For Each ctrl As Control In mv.pnlTerms.Controls
                    If TypeOf ctrl Is ValueCheckTermPairUC Then
                        Dim fl As ValueCheckTermPairUC = DirectCast(ctrl, ValueCheckTermPairUC)
                        m_ListOfTerms.Add(fl.ValueCheckTermPair)
                    End If
                Next
            End If
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            Me.ValidateContext(Me.ShortDescription)

            Dim UC As New OEM_ListTermUC
            UC.Context = Me.Context
            Me.LoadPairs(UC)
            Return UC
        End Function

        ''' <summary>
        ''' Sorting by Order ascending happens in place, so the stored list is reordered as a side
        ''' effect. List.Sort is not stable, so pairs with equal Order may swap.
        ''' </summary>
        Public Sub LoadPairs(ByVal UC As OEM_ListTermUC)
            m_ListOfTerms.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            For Each VTP As ValueCheckTermPair In m_ListOfTerms
                Dim VCTermPUC As New ValueCheckTermPairUC(VTP)
                VCTermPUC.Context = Me.Context

                'Hide OutputTerm
                VCTermPUC.TermUC_ValueCheckTermPair_OutputTerm.Visible = False
                ' The check editor takes over the hidden output editor's width minus 3 pixels, so
                ' a 100-pixel output editor widens it by 97.
                Dim tc As TermUC = VCTermPUC.TermUC_ValueCheckTermPair_CheckTerm
                tc.Width += (VCTermPUC.TermUC_ValueCheckTermPair_OutputTerm.Width) - 3

                'add event handlers
                AddHandler VCTermPUC.FBEvent_SelectionChanged, AddressOf UC.Pair_SelectionChanged
                ' Each pair's selection and term-loading events are passed on to the list editor.
                AddHandler VCTermPUC.FBEvent_Before_TermsLoaded, AddressOf UC.Bubble_FBEvent_Before_TermsLoaded
                AddHandler VCTermPUC.FBEvent_After_TermsLoaded, AddressOf UC.Bubble_FBEvent_After_TermsLoaded

                ' Editors are added in sorted order, which is the order ConfigSave later reads
                ' them in.
                UC.pnlTerms.Controls.Add(VCTermPUC)
            Next
        End Sub

        ''' <summary>
        ''' The argument is ignored, and each check term is evaluated with Nothing. A List(Of
        ''' Object) result is spread into the output and anything else is added as one entry, so
        ''' results {a, b} then c give {a, b, c}. A Nothing result becomes a Nothing entry.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal Argument As Object) As Object
            Dim items As New List(Of Object)

            m_ListOfTerms.Sort(Function(x, y) x.Order.CompareTo(y.Order))
            For Each VTP As ValueCheckTermPair In m_ListOfTerms
                ' The context is set on each nested term before evaluation so it resolves against
                ' the same business and project as this list.
                VTP.CheckTerm.Context = Me.Context
                Dim res As Object = VTP.CheckTerm.Evaluate(Nothing)

                If TypeOf res Is List(Of Object) Then
                    For Each o As Object In CType(res, List(Of Object))
                        items.Add(o)
                    Next
                Else
                    items.Add(res)
                End If
            Next

            Return items
        End Function

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.FB_Revisions_16
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "Value returned is a list of values from the configured list box."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return "List"
            End Get
        End Property

        ''' <summary>
        ''' Only emptiness is checked here, and the pairs' own terms are not validated.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            If m_ListOfTerms.Count = 0 Then
                message = "Must contain at least one value"
                Return False
            End If
            Return True
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("List")
        End Function

        Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
            Return FBEnumerations.RoutingRuleTermEvaluationType.Object
        End Function

#Region " Export Import ARR "
        ''' <summary>
        ''' Each check term that implements IARR_ExportImport receives this term's context and then
        ''' the same request. Other terms are skipped.
        ''' </summary>
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            If Not m_ListOfTerms Is Nothing Then
                For Each VTP As ValueCheckTermPair In m_ListOfTerms
                    Dim ut As Term = VTP.CheckTerm
                    If GetType(IARR_ExportImport).IsAssignableFrom(ut.GetType()) Then
                        ut.Context = Me.Context
                        CType(ut, IARR_ExportImport).ExportRequest()
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Import errors from every nested term go into the same lineItems collection under this
        ''' diagram item's Guid.
        ''' </summary>
        Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            If Not m_ListOfTerms Is Nothing Then
                For Each VTP As ValueCheckTermPair In m_ListOfTerms
                    Dim ut As Term = VTP.CheckTerm
                    If GetType(IARR_ExportImport).IsAssignableFrom(ut.GetType()) Then
                        ut.Context = Me.Context
                        CType(ut, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Every supporting nested term receives the resolution, and each one decides through its
        ''' own check whether the item concerns it.
        ''' </summary>
        Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            If Not m_ListOfTerms Is Nothing Then
                For Each VTP As ValueCheckTermPair In m_ListOfTerms
                    Dim ut As Term = VTP.CheckTerm
                    If GetType(IARR_ExportImport).IsAssignableFrom(ut.GetType()) Then
                        ut.Context = Me.Context
                        CType(ut, IARR_ExportImport).ImportResolveRequest(lineItem)
                    End If
                Next
            End If
        End Sub

#End Region

    End Class
End Namespace
