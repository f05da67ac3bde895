Public Class OEM_ExtraDataTermUC
    Implements JalneVan.IDataValidatingUserConrol

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Always passes: no field is checked here, so ErrorMessage is left unchanged.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements JalneVan.IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
