' Provides an editable, ordered list of condition rows, each a ValueCheckTermPairUC held in
' pnlTerms, with buttons to add, remove and move rows. Each new row receives the current Context
' and shows only its check term, widened to fill the space of the hidden output term. Each row's
' selection event is handled here so that only one row stays selected, and its term-loading events
' are re-raised through this control's own events. A row's Order starts as one more than the
' highest existing Order and is rewritten from panel position after every move.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports JalneVan.AFEF.RoutingRules
Imports System.Windows.Forms

Namespace Conditions
Public Class OEM_ListTermUC
    Implements ITermsLoadedEvents

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' These events are raised only by the Bubble methods below, which forward events from the rows
    ''' in pnlTerms.
    ''' </summary>
    Public Event FBEvent_Before_TermsLoaded As ITermsLoadedEvents.FBEvent_Before_TermsLoadedEventHandler Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded As ITermsLoadedEvents.FBEvent_After_TermsLoadedEventHandler Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded

    Private m_Context As RoutingRuleContext

    ''' <summary>
    ''' Excluded from XML serialization; the setter only stores the field, so rows already in the
    ''' panel keep the Context they received when added.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property

    ''' <summary>
    ''' Attached to every row's After event in btnAdd_Click; it passes the row's sender through
    ''' unchanged, so subscribers see the row as the sender, not this control.
    ''' </summary>
    Public Sub Bubble_FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Term))
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Public Sub Bubble_FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of Type))
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub

#End Region

#Region " Private Helper Functions "

    ''' <summary>
    ''' Scans the rows for the highest Order; for example, orders 0, 1 and 4 give 4, so the new row
    ''' gets 5, and an empty panel leaves -1, giving 0.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' Determine next order value
        Dim PreviousOrder As Integer = -1
        For Each ctrl As Control In pnlTerms.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If ctrlVCTPUC.ValueCheckTermPair.Order > PreviousOrder Then
                    PreviousOrder = ctrlVCTPUC.ValueCheckTermPair.Order
                End If
            End If
        Next

        Dim NextOrder As Integer = PreviousOrder + 1

        ' Add new ValueCheckTerm
        ' ----------------------

        ' Create backend item

        Dim vctp As New ValueCheckTermPair
        vctp.Order = NextOrder

        ' Create graphic item

        Dim pairUC As New ValueCheckTermPairUC(vctp)
        pairUC.Context = m_Context

        ' Hide unwanted of pair

        pairUC.TermUC_ValueCheckTermPair_OutputTerm.Visible = False
        ' Widening by the output term's width less 3 lets the check term take over the hidden
        ' term's space; an output term 100 wide adds 97.
        With pairUC.TermUC_ValueCheckTermPair_CheckTerm
            .Width += pairUC.TermUC_ValueCheckTermPair_OutputTerm.Width - 3
        End With

        ' Add graphic item to list

        AddHandler pairUC.FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
        AddHandler pairUC.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
        AddHandler pairUC.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded
        ' The new row is appended as the last child of pnlTerms, so its child index matches its
        ' place at the end of the list.
        pnlTerms.Controls.Add(pairUC)

    End Sub

    ''' <summary>
    ''' Keeps the selection to a single row by clearing Selected on every row except the sender; the
    ''' sender must not be Nothing, because Equals is called on it.
    ''' </summary>
    Public Sub Pair_SelectionChanged(ByVal sender As Object)
        For Each ctrl As Control In pnlTerms.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If Not sender.Equals(ctrlVCTPUC) Then
                    ctrlVCTPUC.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        ' Selected rows are collected first and removed afterwards, so pnlTerms.Controls is not
        ' changed while the For Each loop is enumerating it.
        Dim RemoveList As New List(Of ValueCheckTermPairUC)

        For Each ctrl As Control In pnlTerms.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If ctrlVCTPUC.Selected Then
                    RemoveList.Add(ctrlVCTPUC)
                End If
            End If
        Next

        ' If at least one thing is selected ...

        If RemoveList.Count > 0 Then

            Dim response As DialogResult
            response = MessageBox.Show(My.Resources.Routing_Rules_String82, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' Only a Yes answer removes anything; any other answer leaves every row in place.
            If response = Windows.Forms.DialogResult.Yes Then
                For Index As Integer = 0 To RemoveList.Count - 1
                    pnlTerms.Controls.Remove(RemoveList(Index))
                    ' Each removed row has this control's handlers detached before it is disposed,
                    ' so later events from it no longer reach this control.
                    RemoveHandler RemoveList(Index).FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
                    RemoveHandler RemoveList(Index).FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
                    RemoveHandler RemoveList(Index).FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded
                    RemoveList(Index).Dispose()
                Next
            End If

        End If

    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click

        ' Only allow movement of one thing at a time. If multiple items
        ' selected, do nothing

        Dim MoveList As New List(Of ValueCheckTermPairUC)

        For Each ctrl As Control In pnlTerms.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If ctrlVCTPUC.Selected Then
                    MoveList.Add(ctrlVCTPUC)
                End If
            End If
        Next

        ' Only move top item if it is selected and selection is only 1 (even if it is the top item)

        If MoveList.Count > 1 Then
        End If

        ' Only a single selected row moves; with none or several selected, the positions stay the
        ' same but the renumbering below still runs.
        If MoveList.Count = 1 Then

            ' Move it up!

            If pnlTerms.Controls.GetChildIndex(MoveList(0)) > 0 Then
                ' SetChildIndex shifts the other rows; a selected row at index 2 goes to 1, and
                ' the row that was at 1 moves down to 2.
                pnlTerms.Controls.SetChildIndex(MoveList(0), pnlTerms.Controls.GetChildIndex(MoveList(0)) - 1)
            End If

        End If

        ' After moving, re-map values!

        For Index As Integer = 0 To pnlTerms.Controls.Count - 1
            If TypeOf pnlTerms.Controls(Index) Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(pnlTerms.Controls(Index), ValueCheckTermPairUC)
                ' Order becomes the panel child index, so after any move the rows are numbered 0,
                ' 1, 2 and so on in display order, replacing any gaps left by btnAdd_Click.
                ctrlVCTPUC.ValueCheckTermPair.Order = pnlTerms.Controls.GetChildIndex(pnlTerms.Controls(Index))
            End If
        Next

    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click

        ' Only allow movement of one thing at a time. If multiple items
        ' selected, do nothing

        Dim MoveList As New List(Of ValueCheckTermPairUC)

        For Each ctrl As Control In pnlTerms.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If ctrlVCTPUC.Selected Then
                    MoveList.Add(ctrlVCTPUC)
                End If
            End If
        Next

        ' Only move bottom item if it is selected and selection is only 1 (even if it is the bottom item)

        If MoveList.Count > 1 Then
        End If

        If MoveList.Count = 1 Then

            ' Move it down!

            If pnlTerms.Controls.GetChildIndex(MoveList(0)) < pnlTerms.Controls.Count - 1 Then
                ' The bound is Count - 1, so the last row cannot move further down; a row at index
                ' 1 of 3 moves to 2.
                pnlTerms.Controls.SetChildIndex(MoveList(0), pnlTerms.Controls.GetChildIndex(MoveList(0)) + 1)
            End If

        End If

        ' After moving, re-map values!

        For Index As Integer = 0 To pnlTerms.Controls.Count - 1
            If TypeOf pnlTerms.Controls(Index) Is ValueCheckTermPairUC Then
                Dim ctrlVCTPUC As ValueCheckTermPairUC = CType(pnlTerms.Controls(Index), ValueCheckTermPairUC)
                ' Same renumbering as after a move up: each row's Order becomes its current child
                ' index.
                ctrlVCTPUC.ValueCheckTermPair.Order = pnlTerms.Controls.GetChildIndex(pnlTerms.Controls(Index))
            End If
        Next

    End Sub

#End Region

End Class
End Namespace
