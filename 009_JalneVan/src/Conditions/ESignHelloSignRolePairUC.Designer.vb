Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESignHelloSignRolePairUC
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
        Me.lblRoleName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.termUCSigner = New JalneVan.Conditions.TermUC()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRoleName
        '
        Me.lblRoleName.BackColor = System.Drawing.SystemColors.Window
        Me.lblRoleName.Location = New System.Drawing.Point(3, 5)
        Me.lblRoleName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRoleName.Name = "lblRoleName"
        Me.lblRoleName.Size = New System.Drawing.Size(100, 13)
        Me.lblRoleName.TabIndex = 2
        Me.lblRoleName.Text = "Label1"
        Me.lblRoleName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblRoleName)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(109, 26)
        Me.Panel1.TabIndex = 3
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.Gray
        Me.btnDelete.BackgroundImage = Global.JalneVan.My.Resources.Resources.Delete_16
        Me.btnDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDelete.FlatAppearance.BorderSize = 0
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(369, 0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(30, 26)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'termUCSigner
        '
        Me.termUCSigner.Context = Nothing
        Me.termUCSigner.Debugging = False
        Me.termUCSigner.Location = New System.Drawing.Point(109, 0)
        Me.termUCSigner.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.termUCSigner.Name = "termUCSigner"
        Me.termUCSigner.Size = New System.Drawing.Size(260, 26)
        Me.termUCSigner.TabIndex = 1
        Me.termUCSigner.Term = Nothing
        '
        'ESignHelloSignRolePairUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.termUCSigner)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ESignHelloSignRolePairUC"
        Me.Size = New System.Drawing.Size(398, 26)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents termUCSigner As JalneVan.Conditions.TermUC
    Friend WithEvents lblRoleName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
End Class
End Namespace
