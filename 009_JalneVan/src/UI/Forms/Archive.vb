' Checks the archive name before handing the save to the base update, showing errors and returning
' Cancel when either step fails, and on load sets the caption and puts the caret in the name box.
Namespace UI.Forms
Public Class Archive

    Public Overrides Function FBObjectUpdate() As DialogResult
        ' Trimming makes a name of only spaces count as empty, so the base update never runs for
        ' it.
        If (ArchiveName.Text.Trim().Length = 0) Then
            HandleError(ArchiveName, My.Resources.Archive_String1)
            ArchiveName.Focus()
            Return DialogResult.Cancel
        End If

        ' Clears any earlier error marker once the name is valid.
        ErrorProvider1.SetError(ArchiveName, String.Empty)

        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Archive_String2)
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function

    Private Sub Archive_Load(sender As Object, e As EventArgs) Handles Me.Load
        ActiveControl = ArchiveName

        ' Puts the caret after any existing text.
        ArchiveName.Select(ArchiveName.TextLength, ArchiveName.TextLength)

    End Sub

    Protected Overrides Sub InitData()
        m_CaptionTitle = My.Resources.Archive_String3
        Return
    End Sub

    Protected Overrides Sub GetProperties()
        Try
            MyBase.GetProperties()
        Catch ex As Exception
            FBFunctions.HandleError(My.Resources.Archive_String3)
        End Try
    End Sub

End Class
End Namespace
