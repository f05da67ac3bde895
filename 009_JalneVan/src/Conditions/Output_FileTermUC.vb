Namespace Conditions
Public Class Output_FileTermUC
    Implements IDataValidatingUserConrol

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Always passes; ConfigSave in Output_FileTerm stores "Not Set" when no item is chosen.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function

    Private Sub lv_FileItems_Click(sender As Object, e As EventArgs) Handles lv_FileItems.Click
        ' Repaints so the selected item's highlight shows at once.
        Invalidate()
    End Sub

    Private Sub lv_FileItems_GotFocus(sender As Object, e As EventArgs) Handles lv_FileItems.GotFocus
        Invalidate()
    End Sub

End Class
End Namespace
