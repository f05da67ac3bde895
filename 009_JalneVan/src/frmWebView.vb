''' <summary>
''' Window driven by its caller: ParentMoving copies given bounds and topmost state after pumping
''' pending messages, and ParentClosing closes it.
''' </summary>
Public Class frmWebView

    Public Sub ParentClosing()
        Me.Close()
    End Sub

    Public Sub ParentMoving(Left As Integer, Top As Integer, Width As Integer, Height As Integer, OnTop As Boolean)
        Me.Left = Left
        Me.Top = Top
        Me.Width = Width
        Me.Height = Height
        Application.DoEvents()
        Me.TopMost = OnTop
    End Sub

End Class
