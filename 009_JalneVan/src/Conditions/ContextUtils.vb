' Walks a diagram upward from a designer item, following parent connections on its canvas, to
' collect enclosing Loop items or multi-stream split stencils. Each public entry fetches the
' item's parent connections and hands each one to a recursive helper. All branches share one
' traversed list, so each ancestor is explored only once and cyclic diagrams still end. Results
' are appended to the caller's list without duplicates.
Imports DiagramDesigner
Imports JalneVan.Actions

Namespace Conditions
Public Class ContextUtils

    ''' <summary>
    ''' The canvas is taken as the item's parent, so the item must sit directly on a DesignerCanvas.
    ''' Loops is not cleared, and found items are added to whatever it already holds.
    ''' </summary>
    Public Shared Sub TraverseForLoops(ByVal DesItem As DesignerItem, ByRef Loops As List(Of DesignerItem))
        Dim Canvas As DesignerCanvas = DesItem.Parent
        Dim ConnList As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Parents, DesItem, Canvas.Children.OfType(Of Connection).ToList)
        Dim Traversed As New List(Of DesignerItem)
        For Each conn In ConnList
            TraverseForLoops_Int(DesItem, conn, Canvas, Loops, Traversed)
        Next
    End Sub
    Private Shared Sub TraverseForLoops_Int(ByVal DesItem As DesignerItem, ByVal Conn As Connection, ByVal Canvas As DesignerCanvas, ByRef Loops As List(Of DesignerItem), ByRef TraversedItems As List(Of DesignerItem))
        ' Skips sources already reached through another branch. A connection with no source item
        ' does nothing further.
        If Conn.Source.ParentDesignerItem IsNot Nothing AndAlso TraversedItems.Contains(Conn.Source.ParentDesignerItem) Then Return
        TraversedItems.Add(Conn.Source.ParentDesignerItem)

        If Conn.Source.ParentDesignerItem IsNot Nothing Then
            ' A branch stops at the first Loop it meets. Example: A <- L1 <- L2 yields only L1,
            ' unless L2 is also reachable by a path that avoids L1.
            If TypeOf Conn.Source.ParentDesignerItem.Content Is [Loop] Then

                If Not Loops.Contains(Conn.Source.ParentDesignerItem) Then
                    Loops.Add(Conn.Source.ParentDesignerItem)
                End If

                Return
            End If

            Dim ConnList As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Parents, Conn.Source.ParentDesignerItem, Canvas.Children.OfType(Of Connection).ToList)
            For Each cn In ConnList
                TraverseForLoops_Int(Conn.Source.ParentDesignerItem, cn, Canvas, Loops, TraversedItems)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Same walk as TraverseForLoops, collecting qualifying split stencils instead.
    ''' </summary>
    Public Shared Sub TraverseForSplits(ByVal DesItem As DesignerItem, ByRef Splits As List(Of DesignerItem), ByVal IDCode As String)
        Dim Canvas As DesignerCanvas = DesItem.Parent
        Dim ConnList As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Parents, DesItem, Canvas.Children.OfType(Of Connection).ToList)
        Dim Traversed As New List(Of DesignerItem)
        For Each conn In ConnList
            TraverseForSplits_Int(DesItem, conn, Canvas, Splits, Traversed, IDCode)
        Next
    End Sub

    Private Shared Sub TraverseForSplits_Int(ByVal DesItem As DesignerItem, ByVal Conn As Connection, ByVal Canvas As DesignerCanvas, ByRef Splits As List(Of DesignerItem), ByRef TraversedItems As List(Of DesignerItem), ByVal IDCode As String)
        If Conn.Source.ParentDesignerItem IsNot Nothing AndAlso TraversedItems.Contains(Conn.Source.ParentDesignerItem) Then Return
        TraversedItems.Add(Conn.Source.ParentDesignerItem)

        If Conn.Source.ParentDesignerItem IsNot Nothing Then

            ' Any SplitStencil ends the branch, whether or not it qualifies, so ancestors above a
            ' single-stream split are never visited.
            If TypeOf Conn.Source.ParentDesignerItem.Content Is SplitStencil Then
                Dim sp As SplitStencil = Conn.Source.ParentDesignerItem.Content

                'added to check the destination from split 

                Dim splitAct As SplitAction = Nothing
                Dim rules As New Rule
                ' The split's settings are stored as a serialized Rule. If that data is empty,
                ' deserializes to Nothing, or has a first action that is not a SplitAction,
                ' splitAct stays Nothing and the stencil is not collected.
                If Not String.IsNullOrEmpty(DirectCast(Conn.Source.ParentDesignerItem.Content, DiagramDesigner.SplitStencil).RuleData) Then
                    rules = DirectCast(FBFunctions.DeserializeFromString(sp.RuleData, rules.GetType), Rule)
                    If rules IsNot Nothing Then
                        If rules.Actions.Count > 0 Then
                            If TypeOf (rules.Actions(0)) Is SplitAction Then
                                splitAct = DirectCast(rules.Actions(0), SplitAction)
                            End If
                        End If
                    End If
                End If

                If Not splitAct Is Nothing Then 'and is quazi sorta work queue
                    ' Only a split in the Split role with MultiStream set is added.
                    If splitAct.SelectedRole = FBEnumerations.SplitStencilRole.Split AndAlso splitAct.MultiStream Then
                        If Not Splits.Contains(Conn.Source.ParentDesignerItem) Then
                            Splits.Add(Conn.Source.ParentDesignerItem)

                        End If
                    End If
                End If


                Return
            End If

            Dim ConnList As List(Of Connection) = DesignCompiler.GetConnections(DesignCompiler.ConnectionType.Parents, Conn.Source.ParentDesignerItem, Canvas.Children.OfType(Of Connection).ToList)
            For Each cn In ConnList
                TraverseForSplits_Int(Conn.Source.ParentDesignerItem, cn, Canvas, Splits, TraversedItems, IDCode)
            Next

        End If
    End Sub


End Class
End Namespace
