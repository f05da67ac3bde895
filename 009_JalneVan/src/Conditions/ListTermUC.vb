' Editor panel for the list term: it holds one ValueCheckTermPairUC per pair in pnlTerms and lets
' the user add, remove and reorder them. Each pair control receives this control's Context. Its
' selection and term-loading events are routed here, where selection is kept to one pair and the
' loading events are raised again from this control. Moving a pair renumbers every pair's Order
' from its child index, keeping Order in step with the panel order that ListTerm.ConfigSave reads
' back.
Namespace Conditions
Public Class ListTermUC
    Implements ITermsLoadedEvents

    Public Event FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term)) Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded
    Public Event FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type)) Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded

    ''' <summary>
    ''' ListTerm.ConfigScreen sets this. btnAdd_Click copies it to each newly added pair control.
    ''' </summary>
    Private m_Context As RoutingRuleContext

    ''' <summary>
    ''' Excluded from XML serialization, so it must be assigned again at run time.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the pair's sender through unchanged, so a listener on this control can tell which
    ''' pair loaded terms.
    ''' </summary>
    Public Sub Bubble_FBEvent_After_TermsLoaded(sender As Object, Terms As List(Of Term))
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Public Sub Bubble_FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type))
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub


    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Starting at -1 gives the first pair Order 0. Otherwise the new pair goes one past the
        ' highest Order present; for example, Orders 0, 2 and 5 give 6.
        Dim Order As Integer = -1
        For Each Ctl As Control In pnlTerms.Controls
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                If VCTPUC.ValueCheckTermPair.Order > Order Then
                    Order = VCTPUC.ValueCheckTermPair.Order
                End If
            End If
        Next

        Dim NewVCTP As New ValueCheckTermPair
        NewVCTP.Order = Order + 1

        Dim ctlPair As New ValueCheckTermPairUC(NewVCTP)
        ctlPair.Context = m_Context
        ' Set up the same way as in ListTerm.LoadPairs, so added pairs look and behave like loaded
        ' ones.
        ctlPair.TermUC_ValueCheckTermPair_OutputTerm.Visible = False
        With ctlPair.TermUC_ValueCheckTermPair_CheckTerm
            .Width = .Width + (ctlPair.TermUC_ValueCheckTermPair_OutputTerm.Width - 3)
        End With
        AddHandler ctlPair.FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
        AddHandler ctlPair.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
        AddHandler ctlPair.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded
        pnlTerms.Controls.Add(ctlPair)

    End Sub

    ''' <summary>
    ''' Keeps a single selection: every pair except the sender is deselected. Non-pair controls in
    ''' the panel are left alone.
    ''' </summary>
    Sub Pair_SelectionChanged(sender As Object)
        For Each Ctl As Control In pnlTerms.Controls
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                If Not sender.Equals(VCTPUC) Then
                    VCTPUC.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ' Selected pairs are gathered before any removal, because removing from pnlTerms.Controls
        ' while enumerating it would alter the collection being walked.
        Dim lstCycleDefinitionsSelected As New List(Of ValueCheckTermPairUC)
        For Each Ctl As Control In pnlTerms.Controls
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                If VCTPUC.Selected Then
                    lstCycleDefinitionsSelected.Add(VCTPUC)
                End If
            End If
        Next
        If lstCycleDefinitionsSelected.Count > 0 Then
            ' Nothing is removed unless at least one pair is selected and the user answers Yes.
            If MessageBox.Show(My.Resources.Routing_Rules_String82, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                For i = 0 To lstCycleDefinitionsSelected.Count - 1
                    Dim RemovedPair As ValueCheckTermPairUC = lstCycleDefinitionsSelected(i)
                    ' Handlers are detached before disposal, so the removed control no longer
                    ' calls back into this panel.
                    RemoveHandler RemovedPair.FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
                    RemoveHandler RemovedPair.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
                    RemoveHandler RemovedPair.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded
                    ' The remaining pairs are not renumbered. Gaps in Order do no harm, because
                    ' Order is only compared when sorting or finding the highest value.
                    pnlTerms.Controls.Remove(RemovedPair)
                    RemovedPair.Dispose()
                Next
            End If
        End If
    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click

        Dim lstSelected As New List(Of ValueCheckTermPairUC)
        For Each Ctl As Control In pnlTerms.Controls
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                If VCTPUC.Selected Then
                    lstSelected.Add(VCTPUC)
                End If
            End If
        Next

        ' Moving needs exactly one selected pair. With none or several, nothing moves, but the
        ' renumbering below still runs.
        If (lstSelected.Count = 1) Then
            ' A pair already at index 0 stays where it is.
            If pnlTerms.Controls.GetChildIndex(lstSelected(0)) > 0 Then
                pnlTerms.Controls.SetChildIndex(lstSelected(0), pnlTerms.Controls.GetChildIndex(lstSelected(0)) - 1)
            End If
        End If


        ' Each pair's Order is reset to its child index. For example, with pairs at 0, 1 and 2,
        ' moving the last one up gives it index and Order 1, and the pair it passed gets index and
        ' Order 2.
        For i = 0 To pnlTerms.Controls.Count - 1
            Dim Ctl = pnlTerms.Controls.Item(i)
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                VCTPUC.ValueCheckTermPair.Order = pnlTerms.Controls.GetChildIndex(Ctl)
            End If
        Next

    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        Dim lstSelected As New List(Of ValueCheckTermPairUC)
        For Each Ctl As Control In pnlTerms.Controls
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                If VCTPUC.Selected Then
                    lstSelected.Add(VCTPUC)
                End If
            End If
        Next

        If (lstSelected.Count = 1) Then
            ' The upper bound counts every control in the panel, not only pairs, so a pair at the
            ' last index stays put.
            If pnlTerms.Controls.GetChildIndex(lstSelected(0)) < pnlTerms.Controls.Count - 1 Then
                pnlTerms.Controls.SetChildIndex(lstSelected(0), pnlTerms.Controls.GetChildIndex(lstSelected(0)) + 1)
            End If
        End If


        ' Same renumbering as in btnMoveUp_Click, so Order again matches the child index after the
        ' move.
        For i = 0 To pnlTerms.Controls.Count - 1
            Dim Ctl = pnlTerms.Controls.Item(i)
            If TypeOf Ctl Is ValueCheckTermPairUC Then
                Dim VCTPUC As ValueCheckTermPairUC = DirectCast(Ctl, ValueCheckTermPairUC)
                VCTPUC.ValueCheckTermPair.Order = pnlTerms.Controls.GetChildIndex(Ctl)
            End If
        Next

    End Sub

End Class
End Namespace
