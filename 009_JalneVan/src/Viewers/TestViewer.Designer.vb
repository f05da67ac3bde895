Namespace Viewers
Partial Class TestViewer
    Inherits BaseViewer

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestViewer))
        Me.SuspendLayout()
        '
        'TestViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "TestViewer"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
