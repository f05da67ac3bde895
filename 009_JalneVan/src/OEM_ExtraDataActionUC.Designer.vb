<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OEM_ExtraDataActionUC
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.TermUC_Value = New JalneVan.Conditions.TermUC()
        Me.TermUC_Variable = New JalneVan.Conditions.TermUC()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Variable Name:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Value:"
        '
        'chkOverwrite
        '
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Location = New System.Drawing.Point(85, 81)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(195, 17)
        Me.chkOverwrite.TabIndex = 7
        Me.chkOverwrite.Text = "Overwrite the data if it already exists"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'TermUC_Value
        '
        Me.TermUC_Value.Context = Nothing
        Me.TermUC_Value.Debugging = False
        Me.TermUC_Value.Location = New System.Drawing.Point(85, 39)
        Me.TermUC_Value.Name = "TermUC_Value"
        Me.TermUC_Value.Size = New System.Drawing.Size(260, 26)
        Me.TermUC_Value.TabIndex = 5
        Me.TermUC_Value.Term = Nothing
        '
        'TermUC_Variable
        '
        Me.TermUC_Variable.Context = Nothing
        Me.TermUC_Variable.Debugging = False
        Me.TermUC_Variable.Location = New System.Drawing.Point(85, 7)
        Me.TermUC_Variable.Name = "TermUC_Variable"
        Me.TermUC_Variable.Size = New System.Drawing.Size(260, 26)
        Me.TermUC_Variable.TabIndex = 3
        Me.TermUC_Variable.Term = Nothing
        '
        'OEM_ExtraDataActionUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.TermUC_Value)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TermUC_Variable)
        Me.Controls.Add(Me.Label2)
        Me.Name = "OEM_ExtraDataActionUC"
        Me.Size = New System.Drawing.Size(368, 116)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TermUC_Variable As JalneVan.Conditions.TermUC
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents TermUC_Value As JalneVan.Conditions.TermUC
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents chkOverwrite As Windows.Forms.CheckBox
End Class
