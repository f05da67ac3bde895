' Holds the edit screen for a literal value; DataValidate rejects an empty text box, returns a
' resource message through ErrorMessage and focuses the box for correction.
Namespace Conditions
Public Class OEM_LiteralTermUC
    Implements IDataValidatingUserConrol

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Interface Functions "

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate

        If txtValue.Text = "" Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            txtValue.Focus()
            Return False
        End If

        Return True

    End Function

#End Region

End Class
End Namespace
