' Hosts an ordered list of ValueCheckTermPairUC rows inside pnlChecks and re-raises their
' term-loading events as its own. Add creates a row with the next Order and wires its selection
' and term events to this control. When a row raises a selection change, every other row is
' deselected. The move buttons act only when exactly one row is selected, and after a move each
' row's Order is rewritten from its panel child index. Remove deletes every selected row after a
' Yes/No prompt. Each row copies Context when it is created, so Context must be set before rows
' are added.
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces

Namespace Conditions
Public Class OEM_ValueCheckTermUC
    Implements ITermsLoadedEvents

    Public Event FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of System.Type)) Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As List(Of Term)) Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded

    ''' <summary>
    ''' Routing context passed to each row created in btnAdd_Click; rows created earlier keep the
    ''' value they were given, so changing it later does not reach them.
    ''' </summary>
    Private m_Context As RoutingRuleContext

    ''' <summary>
    ''' XmlIgnore leaves the context out when this type is XML-serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property


#Region " Add | Remove | Movement Controls "
    ''' <summary>
    ''' Scans the pair rows for the highest Order and gives the new pair one more. Starting at -1
    ''' makes the first row 0, and with rows at orders 0 and 2 the new row gets 3; gaps and
    ''' duplicates are not renumbered here.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        'Find Largest Order, add 1
        Dim NextOrder As Integer = -1
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If uc.ValueCheckTermPair.Order > NextOrder Then
                    NextOrder = uc.ValueCheckTermPair.Order
                End If
            End If
        Next

        Dim pair As New ValueCheckTermPair
        pair.Order = NextOrder + 1

        Dim Pair_UC As New ValueCheckTermPairUC(pair)
        Pair_UC.Context = Me.m_Context

        ' The row's term-loading events are routed through the Bubble handlers, so listeners on
        ' this control receive them with the row's original sender.
        AddHandler Pair_UC.FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
        AddHandler Pair_UC.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
        AddHandler Pair_UC.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded

        pnlChecks.Controls.Add(Pair_UC)
    End Sub

    ''' <summary>
    ''' Handles the selection event raised by any row. Every other pair row is set unselected while
    ''' the sender keeps its own state, which keeps the selection to a single row.
    ''' </summary>
    Sub Pair_SelectionChanged(ByVal sender As Object)
        'Deselect that aren't this
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If sender.Equals(uc) = False Then
                    uc.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        'Find All Selected
        Dim SelectedUCs As New List(Of ValueCheckTermPairUC)

        ' Selected rows are gathered first because removing controls from pnlChecks.Controls while
        ' For Each enumerates it would change the collection mid-loop.
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    SelectedUCs.Add(uc)
                End If
            End If
        Next

        If SelectedUCs.Count > 0 Then
            If MessageBox.Show(My.Resources.Routing_Rules_String82, "", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                For i As Integer = 0 To SelectedUCs.Count - 1
                    pnlChecks.Controls.Remove(SelectedUCs(i))
                    ' Each removed row is also disposed, releasing its window handle and resources
                    ' now that it has no parent.
                    SelectedUCs(i).Dispose()
                Next
            End If
        End If


    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        'Find All Selected
        Dim SelectedUCs As New List(Of ValueCheckTermPairUC)

        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    SelectedUCs.Add(uc)
                End If
            End If
        Next

        If SelectedUCs.Count > 1 Then
        End If


        ' Moves only when exactly one row is selected. A row at child index 0 stays put; otherwise
        ' it moves down one index, e.g. index 2 becomes 1 and the row previously at 1 shifts to 2.
        If SelectedUCs.Count = 1 Then
            Dim mUC As ValueCheckTermPairUC = SelectedUCs(0)
            If pnlChecks.Controls.GetChildIndex(mUC) > 0 Then
                pnlChecks.Controls.SetChildIndex(mUC, pnlChecks.Controls.GetChildIndex(mUC) - 1)
            End If
        End If

        ' recalc the order
        For i As Integer = 0 To pnlChecks.Controls.Count - 1
            Dim ctrl As Control = pnlChecks.Controls(i)
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                ' Order becomes the panel child index, which counts every control in pnlChecks.
                ' After the move above the rows carry orders matching their panel positions, e.g.
                ' 0, 1, 2.
                uc.ValueCheckTermPair.Order = pnlChecks.Controls.GetChildIndex(ctrl)
            End If
        Next

    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        'Find All Selected
        Dim SelectedUCs As New List(Of ValueCheckTermPairUC)

        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    SelectedUCs.Add(uc)
                End If
            End If
        Next

        If SelectedUCs.Count > 1 Then
        End If


        ' Mirror of btnMoveUp_Click: the single selected row moves to the next higher child index
        ' unless it is already last, at index Count - 1.
        If SelectedUCs.Count = 1 Then
            Dim mUC As ValueCheckTermPairUC = SelectedUCs(0)
            If pnlChecks.Controls.GetChildIndex(mUC) < pnlChecks.Controls.Count - 1 Then
                pnlChecks.Controls.SetChildIndex(mUC, pnlChecks.Controls.GetChildIndex(mUC) + 1)
            End If
        End If

        ' recalc the order
        For i As Integer = 0 To pnlChecks.Controls.Count - 1
            Dim ctrl As Control = pnlChecks.Controls(i)
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = CType(ctrl, ValueCheckTermPairUC)
                ' Renumbered the same way as in btnMoveUp_Click, so Order again equals panel
                ' position.
                uc.ValueCheckTermPair.Order = pnlChecks.Controls.GetChildIndex(ctrl)
            End If
        Next

    End Sub
#End Region

#Region " Bubble Events (UI ) "
    ''' <summary>
    ''' Attached to each row in btnAdd_Click; re-raises the row's After_TermsLoaded with its sender
    ''' and term list unchanged.
    ''' </summary>
    Public Sub Bubble_FBEvent_After_TermsLoaded(ByVal sender As Object, ByVal Terms As System.Collections.Generic.List(Of Term))
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub
    ''' <summary>
    ''' Same pass-through as above for the Before_TermsLoaded event and its type list.
    ''' </summary>
    Public Sub Bubble_FBEvent_Before_TermsLoaded(ByVal sender As Object, ByVal Types As List(Of System.Type))
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub
#End Region

End Class
End Namespace
