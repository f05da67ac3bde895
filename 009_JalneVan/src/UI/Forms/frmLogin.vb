' Shows a modal login dialog for a site, user name and password, each property reading or writing
' its text box directly. Either ShowLogin overload returns the button's DialogResult, and the
' ByRef overload copies values back only on OK. When the dialog is shown, focus goes to the first
' empty box.
Namespace UI.Forms
Public Class frmLogin

    Public Property Connection() As String
        Get
            Return txtSite.Text
        End Get
        Set(ByVal Value As String)
            txtSite.Text = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return txtUserName.Text
        End Get
        Set(ByVal Value As String)
            txtUserName.Text = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return txtPassword.Text
        End Get
        Set(ByVal Value As String)
            txtPassword.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Disabling the site box keeps the user from editing the connection shown by the Connection
    ''' property.
    ''' </summary>
    Public Property AllowSiteChange() As Boolean
        Get
            Return txtSite.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtSite.Enabled = value
        End Set
    End Property

    Public Function ShowLogin() As System.Windows.Forms.DialogResult
        ShowDialog()
        Return DialogResult
    End Function


    Public Function ShowLogin(ByRef Connection As String, ByRef UserName As String, ByRef Password As String) As System.Windows.Forms.DialogResult
        txtSite.Text = Connection
        txtUserName.Text = UserName
        txtPassword.Text = Password
        ' Cancel leaves the caller's ByRef variables as passed in, even if the boxes were edited.
        If ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Connection = txtSite.Text
            UserName = txtUserName.Text
            Password = txtPassword.Text
        End If
        Return DialogResult
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLogin_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Checks the boxes in order (site, then user name), so filled-in values from the ByRef
            ' overload send the user straight to the password.
            If txtSite.Text = String.Empty Then
                txtSite.Focus()
            ElseIf txtUserName.Text = String.Empty Then
                txtUserName.Focus()
            Else
                txtPassword.Focus()
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
