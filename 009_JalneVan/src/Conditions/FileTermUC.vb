Namespace Conditions
''' <summary>
''' Holds the list view from which a file term's property is picked; validation always passes.
''' </summary>
Public Class FileTermUC
    Implements IDataValidatingUserConrol

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function

    ''' <summary>
    ''' Clicking or focusing the list repaints the whole control.
    ''' </summary>
    Private Sub lv_FileItems_Click(sender As Object, e As EventArgs) Handles lv_FileItems.Click
        Me.Invalidate()
    End Sub

    Private Sub lv_FileItems_GotFocus(sender As Object, e As EventArgs) Handles lv_FileItems.GotFocus
        Me.Invalidate()
    End Sub
End Class
End Namespace
