' Provides a line-items panel that holds no save, delete or add logic of its own: button presses
' and list view mouse and column actions are re-raised as public events for a containing form to
' handle. Each forwarder passes the original sender and event arguments through unchanged. The
' remaining handlers log lifecycle events to the console, send Escape when the list scrolls, and
' keep the calculation panel horizontally centred on resize.
Namespace UI.Forms
Public Class LineItems

    Dim ctlHeight As Integer

    ''' <summary>
    ''' A parent form subscribes to these to perform save, delete, add and advanced indexing, since
    ''' the button handlers below only raise them.
    ''' </summary>
    Public Event ctlSave(sender As Object, e As EventArgs)
    Public Event ctlDelete(sender As Object, e As EventArgs)
    Public Event ctlAdd(sender As Object, e As EventArgs)
    Public Event ctlAdvanceIndexing(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Relayed with the list view's own arguments, so subscribers can read the clicked column index
    ''' or the pointer position.
    ''' </summary>
    Public Event ctlColumnClick(sender As Object, e As ColumnClickEventArgs)
    Public Event ctlMouseClick(sender As Object, e As MouseEventArgs)
    Public Event ctlMouseMove(sender As Object, e As MouseEventArgs)

    Private Sub btnSaveLineItems_Click(sender As Object, e As EventArgs) Handles btnSaveLineItems.Click
        RaiseEvent ctlSave(sender, e)
    End Sub

    Private Sub btnDelLineItem_Click(sender As Object, e As EventArgs) Handles btnDelLineItem.Click
        RaiseEvent ctlDelete(sender, e)
    End Sub

    Private Sub btnAddLineItem_Click(sender As Object, e As EventArgs) Handles btnAddLineItem.Click
        RaiseEvent ctlAdd(sender, e)
    End Sub

    Private Sub btnAdvanceIndexing_Click(sender As Object, e As EventArgs) Handles btnAdvanceIndexing.Click
        RaiseEvent ctlAdvanceIndexing(sender, e)
    End Sub


    ''' <summary>
    ''' Wired to MouseMove rather than Click, so it raises ctlMouseMove on each pointer movement
    ''' over the list.
    ''' </summary>
    Private Sub lvLineItems_Click(sender As Object, e As MouseEventArgs) Handles lvLineItems.MouseMove
        RaiseEvent ctlMouseMove(sender, e)
    End Sub

    Private Sub lvLineItems_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvLineItems.ColumnClick
        RaiseEvent ctlColumnClick(sender, e)
    End Sub

    Private Sub lvLineItems_MouseClick(sender As Object, e As MouseEventArgs) Handles lvLineItems.MouseClick
        RaiseEvent ctlMouseClick(sender, e)
    End Sub

    Private Sub lvLineItems_Scroll(sender As Object, e As EventArgs) Handles lvLineItems.Scroll
        ' Every scroll sends an Escape keystroke to the focused control and blocks until it has
        ' been processed.
        SendKeys.SendWait("{ESCAPE}")
    End Sub

    Private Sub LineItems_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Console.WriteLine("LineItems_GotFocus")
    End Sub

    Private Sub LineItems_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Console.WriteLine("LineItems_Layout")
    End Sub

    Private Sub LineItems_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Create the ToolTip and associate with the Form container.
        Dim toolTip1 As New ToolTip()
        ' Clear the ToolTip.
        toolTip1.RemoveAll()
        ' Only the advanced indexing button receives tooltip text.
        toolTip1.SetToolTip(Me.btnAdvanceIndexing, "Advanced")

        Console.WriteLine("LineItems_Load")
    End Sub

    Private Sub LineItems_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Console.WriteLine("LineItems_Paint")
    End Sub

    Private Sub LineItems_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Console.WriteLine("LineItems_Resize")
        ' While the panel is hidden it is not moved, so it keeps its last position until a resize
        ' happens with it visible.
        If Me.pnlLineCalculation.Visible = True Then
            Console.WriteLine("Showing Line Calculation in Center")
            ' Centres the panel within Panel4: a width of 801 and panel width 300 give 400.5 - 150
            ' = 250.5, which CInt rounds to even, 250.
            Me.pnlLineCalculation.Left = CInt(Me.Panel4.Width / 2 - Me.pnlLineCalculation.Width / 2)
        End If
    End Sub

End Class
End Namespace
