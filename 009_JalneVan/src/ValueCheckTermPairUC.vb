' A row control that edits one ValueCheckTermPair through two child term controls: one for the
' check term and one for the output term. Assigning the pair or the context pushes the matching
' values into both children. Each child's after-edit event writes its term back into the held
' pair. Clicking the row header marks the row selected and raises a selection event. Term-loading
' events from either child are re-raised here, so a parent can listen in one place.
Imports System.Xml.Serialization
Imports JalneVan.Conditions

Partial Public Class ValueCheckTermPairUC

    ''' <summary>
    ''' The shown handler only ever sets Selected to True, so deselecting other rows is left to
    ''' listeners of this event.
    ''' </summary>
    Public Event FBEvent_SelectionChanged(sender As Object)
    Public Event FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type))
    Public Event FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term))


    Private m_ValueCheckTermPair As JalneVan.Conditions.ValueCheckTermPair
    Public Property ValueCheckTermPair As JalneVan.Conditions.ValueCheckTermPair
        Get
            Return m_ValueCheckTermPair
        End Get
        Set(value As JalneVan.Conditions.ValueCheckTermPair)
            m_ValueCheckTermPair = value
            ' Value must not be Nothing, because both of its terms are read at once to refresh the
            ' children.
            TermUC_ValueCheckTermPair_CheckTerm.Term = value.CheckTerm
            TermUC_ValueCheckTermPair_OutputTerm.Term = value.OutputTerm
        End Set
    End Property

    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' Excluded from XML serialization; the setter hands the same context to both child controls.
    ''' </summary>
    <XmlIgnore>
    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
            Me.TermUC_ValueCheckTermPair_CheckTerm.Context = value
            Me.TermUC_ValueCheckTermPair_OutputTerm.Context = value
        End Set
    End Property

    Private m_selected As Boolean
    Public Property Selected As Boolean
        Get
            Return m_selected
        End Get
        Set(value As Boolean)
            m_selected = value

            ' Selection is shown only by background colour: ControlDark when selected, Window
            ' otherwise.
            If m_selected = True Then
                TermUC_ValueCheckTermPair_CheckTerm.BackColor = System.Drawing.SystemColors.ControlDark
                TermUC_ValueCheckTermPair_OutputTerm.BackColor = System.Drawing.SystemColors.ControlDark
            Else
                TermUC_ValueCheckTermPair_CheckTerm.BackColor = System.Drawing.SystemColors.Window
                TermUC_ValueCheckTermPair_OutputTerm.BackColor = System.Drawing.SystemColors.Window
            End If

        End Set
    End Property


    ''' <summary>
    ''' InitializeComponent must run first so the child term controls exist before their Term is
    ''' assigned.
    ''' </summary>
    Public Sub New(VCTermPair As JalneVan.Conditions.ValueCheckTermPair)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_ValueCheckTermPair = VCTermPair

        TermUC_ValueCheckTermPair_CheckTerm.Term = VCTermPair.CheckTerm
        TermUC_ValueCheckTermPair_OutputTerm.Term = VCTermPair.OutputTerm

    End Sub

    Private Sub TermUCCheck_FBEvent_After_Edit(sender As Object) Handles TermUC_ValueCheckTermPair_CheckTerm.FBEvent_After_Edit
        ' Copies the edited term back into the held pair; without this the pair would keep its
        ' previous check term.
        Me.m_ValueCheckTermPair.CheckTerm = Me.TermUC_ValueCheckTermPair_CheckTerm.Term
    End Sub

    Private Sub TermUCOutput_FBEvent_After_Edit(sender As Object) Handles TermUC_ValueCheckTermPair_OutputTerm.FBEvent_After_Edit
        Me.m_ValueCheckTermPair.OutputTerm = Me.TermUC_ValueCheckTermPair_OutputTerm.Term
    End Sub

    Private Sub picRowHeader_Click(sender As Object, e As EventArgs) Handles picRowHeader.Click
        Selected = True
        RaiseEvent FBEvent_SelectionChanged(Me)
    End Sub


    ''' <summary>
    ''' The child's sender is passed on rather than Me, so listeners can tell which of the two
    ''' children raised it.
    ''' </summary>
    Private Sub TermUCCheck_FBEvent_After_TermsLoaded(sender As Object, Terms As System.Collections.Generic.List(Of JalneVan.Conditions.Term)) Handles TermUC_ValueCheckTermPair_CheckTerm.FBEvent_After_TermsLoaded
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Private Sub TermUCOutput_FBEvent_After_TermsLoaded(sender As Object, Terms As System.Collections.Generic.List(Of JalneVan.Conditions.Term)) Handles TermUC_ValueCheckTermPair_OutputTerm.FBEvent_After_TermsLoaded
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Private Sub TermUCCheck_FBEvent_Before_TermsLoaded(sender As Object, Types As System.Collections.Generic.List(Of System.Type)) Handles TermUC_ValueCheckTermPair_CheckTerm.FBEvent_Before_TermsLoaded
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub

    Private Sub TermUCOutput_FBEvent_Before_TermsLoaded(sender As Object, Types As System.Collections.Generic.List(Of System.Type)) Handles TermUC_ValueCheckTermPair_OutputTerm.FBEvent_Before_TermsLoaded
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub
End Class
