' A configuration control whose DataValidate accepts every input by returning True without
' checking anything.
Imports JalneVan.Core.Extensions
Imports System.Windows.Forms
Imports JalneVan.Actions
Namespace Actions
Public Class SendRouteEmailUC
    Implements IDataValidatingUserConrol

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        Return True
    End Function
End Class
End Namespace
