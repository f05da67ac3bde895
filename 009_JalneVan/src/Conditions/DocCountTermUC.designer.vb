Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocCountTermUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocCountTermUC))
        Me.gbDesc = New System.Windows.Forms.GroupBox()
        Me.dscptLabel = New System.Windows.Forms.Label()
        Me.tbcheck = New System.Windows.Forms.TextBox()
        Me.cbOperString = New System.Windows.Forms.ComboBox()
        Me.cbOperandItem = New System.Windows.Forms.ComboBox()
        Me.gbDesc.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbDesc
        '
        Me.gbDesc.Controls.Add(Me.dscptLabel)
        resources.ApplyResources(Me.gbDesc, "gbDesc")
        Me.gbDesc.Name = "gbDesc"
        Me.gbDesc.TabStop = False
        '
        'dscptLabel
        '
        resources.ApplyResources(Me.dscptLabel, "dscptLabel")
        Me.dscptLabel.Name = "dscptLabel"
        '
        'tbcheck
        '
        resources.ApplyResources(Me.tbcheck, "tbcheck")
        Me.tbcheck.Name = "tbcheck"
        '
        'cbOperString
        '
        Me.cbOperString.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOperString.FormattingEnabled = True
        resources.ApplyResources(Me.cbOperString, "cbOperString")
        Me.cbOperString.Name = "cbOperString"
        '
        'cbOperandItem
        '
        Me.cbOperandItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOperandItem.FormattingEnabled = True
        resources.ApplyResources(Me.cbOperandItem, "cbOperandItem")
        Me.cbOperandItem.Name = "cbOperandItem"
        '
        'DocCountTermUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.gbDesc)
        Me.Controls.Add(Me.tbcheck)
        Me.Controls.Add(Me.cbOperString)
        Me.Controls.Add(Me.cbOperandItem)
        Me.Name = "DocCountTermUC"
        Me.gbDesc.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbDesc As System.Windows.Forms.GroupBox
    Friend WithEvents dscptLabel As System.Windows.Forms.Label
    Friend WithEvents tbcheck As System.Windows.Forms.TextBox
    Friend WithEvents cbOperString As System.Windows.Forms.ComboBox
    Friend WithEvents cbOperandItem As System.Windows.Forms.ComboBox
End Class
End Namespace
