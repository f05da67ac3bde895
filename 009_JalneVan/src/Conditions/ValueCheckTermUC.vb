' Manages an editable, ordered list of value-check pairs, each shown as a ValueCheckTermPairUC
' inside pnlChecks. Adding creates a pair whose Order is one past the highest existing Order,
' hands it this control's Context, and subscribes to its events. When a pair's selection changes,
' every other pair is deselected. Remove, move-up and move-down act on the selected pairs; after a
' move, each pair's Order is rewritten from its position in the panel. Term-loading events from
' each pair are re-raised here, so listeners only need to subscribe to this control.
Namespace Conditions
Public Class ValueCheckTermUC
    Implements ITermsLoadedEvents

#Region "Events"

    ''' <summary>
    ''' Raised only by the Bubble handlers below, on behalf of whichever child pair is loading
    ''' terms.
    ''' </summary>
    Public Event FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type)) Implements ITermsLoadedEvents.FBEvent_Before_TermsLoaded
    Public Event FBEvent_After_TermsLoaded(sender As Object, Terms As System.Collections.Generic.List(Of Term)) Implements ITermsLoadedEvents.FBEvent_After_TermsLoaded

#End Region

    Private m_Context As RoutingRuleContext
    ''' <summary>
    ''' XmlIgnore keeps the context out of XML serialization; btnAdd copies it into each new pair.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Context() As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal Value As RoutingRuleContext)
            m_Context = Value
        End Set
    End Property

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Starting at -1 gives the first pair in an empty panel Order 0; with existing orders 0, 1
        ' and 4 the new pair gets 5.
        Dim intNewOrder As Integer = -1

        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                If uc.ValueCheckTermPair.Order > intNewOrder Then
                    intNewOrder = uc.ValueCheckTermPair.Order
                End If
            End If
        Next

        Dim newPair As New ValueCheckTermPair
        newPair.Order = intNewOrder + 1

        Dim newPairUC As New ValueCheckTermPairUC(newPair)
        newPairUC.Context = m_Context
        ' Without these handlers a new pair could not clear other selections or pass its
        ' term-loading events upward.
        AddHandler newPairUC.FBEvent_SelectionChanged, AddressOf Pair_SelectionChanged
        AddHandler newPairUC.FBEvent_Before_TermsLoaded, AddressOf Bubble_FBEvent_Before_TermsLoaded
        AddHandler newPairUC.FBEvent_After_TermsLoaded, AddressOf Bubble_FBEvent_After_TermsLoaded
        pnlChecks.Controls.Add(newPairUC)
    End Sub

    Public Sub Pair_SelectionChanged(sender As Object)
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                ' The pair that raised the event is matched with Equals and keeps its own selected
                ' state.
                If Not sender.Equals(uc) Then
                    uc.Selected = False
                End If
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ' Selected pairs are gathered first, because removing controls from pnlChecks.Controls
        ' while enumerating it would change the collection during the For Each.
        Dim thingsToGo As New List(Of ValueCheckTermPairUC)
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    thingsToGo.Add(uc)
                End If
            End If
        Next

        If thingsToGo.Count > 0 Then
            If MessageBox.Show(My.Resources.Resources.Routing_Rules_String82, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                For i As Integer = 0 To thingsToGo.Count - 1
                    pnlChecks.Controls.Remove(thingsToGo(i))
                    ' The removed pair is disposed after it leaves the panel, releasing its window
                    ' resources.
                    thingsToGo(i).Dispose()
                Next
            End If
        End If

    End Sub

    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        Dim thingsToMove As New List(Of ValueCheckTermPairUC)
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    thingsToMove.Add(uc)
                End If
            End If
        Next

        ' Moves happen only when exactly one pair is selected; with none or several selected,
        ' positions stay put but the renumbering below still runs.
        If thingsToMove.Count = 1 Then
            If pnlChecks.Controls.GetChildIndex(thingsToMove(0)) > 0 Then
                pnlChecks.Controls.SetChildIndex(thingsToMove(0), pnlChecks.Controls.GetChildIndex(thingsToMove(0)) - 1)
            End If
        End If

        ' Order becomes the child index, which counts every control in the panel, not just the
        ' pairs. Moving the pair at index 2 up makes it 1 and the old index-1 pair 2.
        For i As Integer = 0 To pnlChecks.Controls.Count - 1
            Dim ctrl As Control = pnlChecks.Controls(i)
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                uc.ValueCheckTermPair.Order = pnlChecks.Controls.GetChildIndex(ctrl)
            End If
        Next
    End Sub

    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        Dim thingsToMove As New List(Of ValueCheckTermPairUC)
        For Each ctrl As Control In pnlChecks.Controls
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                If uc.Selected Then
                    thingsToMove.Add(uc)
                End If
            End If
        Next

        If thingsToMove.Count = 1 Then
            ' The bound Count - 1 stops the last control from being moved past the end.
            If pnlChecks.Controls.GetChildIndex(thingsToMove(0)) < pnlChecks.Controls.Count - 1 Then
                pnlChecks.Controls.SetChildIndex(thingsToMove(0), pnlChecks.Controls.GetChildIndex(thingsToMove(0)) + 1)
            End If
        End If

        For i As Integer = 0 To pnlChecks.Controls.Count - 1
            Dim ctrl As Control = pnlChecks.Controls(i)
            If TypeOf ctrl Is ValueCheckTermPairUC Then
                Dim uc As ValueCheckTermPairUC = TryCast(ctrl, ValueCheckTermPairUC)
                uc.ValueCheckTermPair.Order = pnlChecks.Controls.GetChildIndex(ctrl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The original sender is passed through, so listeners can tell which pair loaded its terms.
    ''' </summary>
    Public Sub Bubble_FBEvent_After_TermsLoaded(sender As Object, Terms As System.Collections.Generic.List(Of Term))
        RaiseEvent FBEvent_After_TermsLoaded(sender, Terms)
    End Sub

    Public Sub Bubble_FBEvent_Before_TermsLoaded(sender As Object, Types As List(Of Type))
        RaiseEvent FBEvent_Before_TermsLoaded(sender, Types)
    End Sub

End Class
End Namespace
