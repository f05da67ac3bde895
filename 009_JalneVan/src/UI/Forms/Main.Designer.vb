Namespace UI.Forms

    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class Main
        Inherits BaseControl

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
            Me.SuspendLayout()
            '
            'Main
            '
            Me.AccessibleDescription = Nothing
            Me.AccessibleName = Nothing
            resources.ApplyResources(Me, "$this")
            Me.BackColor = System.Drawing.Color.Transparent
            Me.BackgroundImage = Nothing
            Me.Font = Nothing
            Me.Name = "Main"
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
