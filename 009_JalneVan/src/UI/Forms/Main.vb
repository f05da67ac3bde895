Imports JalneVan.Core.Models

Namespace UI.Forms

    Public Class Main

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Public Function Login(ByVal Connection As String, ByVal UserName As String, ByVal Password As String) As Boolean
            ' Each call rebuilds both fields for this connection.
            FBData = FBFunctions.AutoData(String.Empty, Connection)
            FBBus = New Business.Standard(FBData)

            ' Only a positive result counts as success; zero or negative fails.
            If FBBus.Login(UserName, Password) > 0 Then Return True

            Return False
        End Function
    End Class

End Namespace
