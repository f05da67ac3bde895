Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnonymousUserEmailTermUC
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
        Me.gbDesc = New System.Windows.Forms.GroupBox()
        Me.dscptLabel = New System.Windows.Forms.Label()
        Me.gbDesc.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbDesc
        '
        Me.gbDesc.Controls.Add(Me.dscptLabel)
        Me.gbDesc.Location = New System.Drawing.Point(13, 14)
        Me.gbDesc.Name = "gbDesc"
        Me.gbDesc.Size = New System.Drawing.Size(418, 75)
        Me.gbDesc.TabIndex = 15
        Me.gbDesc.TabStop = False
        Me.gbDesc.Text = "Description"
        '
        'dscptLabel
        '
        Me.dscptLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dscptLabel.Location = New System.Drawing.Point(18, 27)
        Me.dscptLabel.Name = "dscptLabel"
        Me.dscptLabel.Size = New System.Drawing.Size(394, 45)
        Me.dscptLabel.TabIndex = 0
        Me.dscptLabel.Text = "This Term retrieves the Email for the current Anonymous User Visit.  If a Visit ca" &
    "nnot be found it will return a blank value."
        '
        'AnonymousUserEmailTermUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbDesc)
        Me.Name = "AnonymousUserEmailTermUC"
        Me.Size = New System.Drawing.Size(449, 105)
        Me.gbDesc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbDesc As System.Windows.Forms.GroupBox
    Friend WithEvents dscptLabel As System.Windows.Forms.Label

End Class
End Namespace
