Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocCountUC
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocCountUC))
    Me.dscptLabel = New System.Windows.Forms.Label()
    Me.cbOperandItem = New System.Windows.Forms.ComboBox()
    Me.cbOperString = New System.Windows.Forms.ComboBox()
    Me.countLbl = New System.Windows.Forms.Label()
    Me.cbOperCount = New System.Windows.Forms.ComboBox()
    Me.tbcheck = New System.Windows.Forms.TextBox()
    Me.tbcount = New System.Windows.Forms.TextBox()
    Me.gbDesc = New System.Windows.Forms.GroupBox()
    Me.gbDesc.SuspendLayout()
    Me.SuspendLayout()
    '
    'dscptLabel
    '
    resources.ApplyResources(Me.dscptLabel, "dscptLabel")
    Me.dscptLabel.Name = "dscptLabel"
    '
    'cbOperandItem
    '
    Me.cbOperandItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbOperandItem.FormattingEnabled = True
    resources.ApplyResources(Me.cbOperandItem, "cbOperandItem")
    Me.cbOperandItem.Name = "cbOperandItem"
    '
    'cbOperString
    '
    Me.cbOperString.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbOperString.FormattingEnabled = True
    resources.ApplyResources(Me.cbOperString, "cbOperString")
    Me.cbOperString.Name = "cbOperString"
    '
    'countLbl
    '
    resources.ApplyResources(Me.countLbl, "countLbl")
    Me.countLbl.Name = "countLbl"
    '
    'cbOperCount
    '
    Me.cbOperCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbOperCount.FormattingEnabled = True
    resources.ApplyResources(Me.cbOperCount, "cbOperCount")
    Me.cbOperCount.Name = "cbOperCount"
    '
    'tbcheck
    '
    resources.ApplyResources(Me.tbcheck, "tbcheck")
    Me.tbcheck.Name = "tbcheck"
    '
    'tbcount
    '
    resources.ApplyResources(Me.tbcount, "tbcount")
    Me.tbcount.Name = "tbcount"
    '
    'gbDesc
    '
    Me.gbDesc.Controls.Add(Me.dscptLabel)
    resources.ApplyResources(Me.gbDesc, "gbDesc")
    Me.gbDesc.Name = "gbDesc"
    Me.gbDesc.TabStop = False
    '
    'DocCountUC
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.gbDesc)
    Me.Controls.Add(Me.tbcount)
    Me.Controls.Add(Me.tbcheck)
    Me.Controls.Add(Me.cbOperCount)
    Me.Controls.Add(Me.countLbl)
    Me.Controls.Add(Me.cbOperString)
    Me.Controls.Add(Me.cbOperandItem)
    Me.Name = "DocCountUC"
    Me.gbDesc.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents dscptLabel As System.Windows.Forms.Label
  Friend WithEvents cbOperandItem As System.Windows.Forms.ComboBox
  Friend WithEvents cbOperString As System.Windows.Forms.ComboBox
  Friend WithEvents countLbl As System.Windows.Forms.Label
  Friend WithEvents cbOperCount As System.Windows.Forms.ComboBox
  Friend WithEvents tbcheck As System.Windows.Forms.TextBox
  Friend WithEvents tbcount As System.Windows.Forms.TextBox
  Friend WithEvents gbDesc As System.Windows.Forms.GroupBox
End Class
End Namespace
