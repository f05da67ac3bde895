<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindWFUserTermUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cbRouteStepName = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(16, 60)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(95, 13)
        Me.label2.TabIndex = 4
        Me.label2.Text = "Route Step Name:"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(13, 11)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(322, 35)
        Me.label1.TabIndex = 3
        Me.label1.Text = "Returns the UserID from the RoutedItem history based on the following criteria:"
        '
        'cbRouteStepName
        '
        Me.cbRouteStepName.FormattingEnabled = True
        Me.cbRouteStepName.Location = New System.Drawing.Point(117, 57)
        Me.cbRouteStepName.Name = "cbRouteStepName"
        Me.cbRouteStepName.Size = New System.Drawing.Size(218, 21)
        Me.cbRouteStepName.TabIndex = 5
        '
        'FindWFUserTermUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbRouteStepName)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Name = "FindWFUserTermUC"
        Me.Size = New System.Drawing.Size(364, 114)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents cbRouteStepName As System.Windows.Forms.ComboBox
End Class
