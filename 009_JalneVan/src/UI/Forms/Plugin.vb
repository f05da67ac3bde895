Namespace UI.Forms

    ''' <summary>
    ''' Editor of a viewer plugin (Settings, Plugins tab): name, path or address, and the account
    ''' it signs in with. The boxes are bound to the plugin given as FBObject.
    ''' </summary>
    Public Class Plugin
        Inherits BaseControl

        Public Sub New()
            Me.FBCaptionTitle = "Plugin"
            Me.Size = New Size(420, 150)
            Dim Layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
            For Each Item As String() In New String()() {
                New String() {"Name", "Name"}, New String() {"Path / URL", "FilePath"},
                New String() {"User", "AuthUser"}, New String() {"Password", "AuthPassword"}}
                Layout.Controls.Add(New System.Windows.Forms.Label With {.Text = Item(0), .AutoSize = True})
                Layout.Controls.Add(New FBTextBox With {.FBProperty = Item(1), .Width = 280, .UseSystemPasswordChar = Item(1) = "AuthPassword"})
            Next
            Me.Controls.Add(Layout)
        End Sub

    End Class

End Namespace
