' Edits a server in a dialog. InitData takes the server passed in, or creates one and stores it as
' the form's object. FBObjectUpdate refuses a blank name before handing the save to the base form,
' and turns any exception into Cancel.
Imports JalneVan.BizObj
Imports JalneVan.UI

Namespace UI.Forms
Public Class Server
    Private MyControl As JalneVan.Server
    Protected Overrides Sub InitData()
        If m_FBObject Is Nothing Then
            MyControl = New JalneVan.Server
            m_FBObject = MyControl
        Else
            MyControl = CType(m_FBObject, JalneVan.Server)
        End If
        m_CaptionTitle = My.Resources.Server_String1
    End Sub
    Protected Overrides Sub GetProperties()
        With MyControl
            MyBase.GetProperties()
        End With
    End Sub
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Overrides Function FBObjectUpdate() As DialogResult
        If ServerName.Text.Trim.Length = 0 Then
            HandleError(ServerName, My.Resources.Group_String2)
            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(ServerName, String.Empty)
        End If
        Try
            MyBase.FBObjectUpdate()
        Catch ex As Exception
            ' Unlike the blank-name check, a failed save passes the caught exception to the error
            ' handler along with the message.
            FBFunctions.HandleError(My.Resources.Server_String1, ex)
            Return DialogResult.Cancel
        End Try

        Return DialogResult.OK
    End Function

    Private Sub Server_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = ServerName
        ServerName.Select(ServerName.TextLength, ServerName.TextLength)
    End Sub
End Class
End Namespace
