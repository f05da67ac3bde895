Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueCheckUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValueCheckUC))
        Me.txtValueString = New System.Windows.Forms.TextBox()
        Me.cboItem = New System.Windows.Forms.ComboBox()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkScriptedRight = New System.Windows.Forms.CheckBox()
        Me.cboEvaluator = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCompareString = New System.Windows.Forms.TextBox()
        Me.chkScriptedLeft = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtValueString
        '
        resources.ApplyResources(Me.txtValueString, "txtValueString")
        Me.txtValueString.Name = "txtValueString"
        '
        'cboItem
        '
        Me.cboItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItem.FormattingEnabled = True
        resources.ApplyResources(Me.cboItem, "cboItem")
        Me.cboItem.Name = "cboItem"
        '
        'lblItem
        '
        resources.ApplyResources(Me.lblItem, "lblItem")
        Me.lblItem.Name = "lblItem"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkScriptedRight
        '
        resources.ApplyResources(Me.chkScriptedRight, "chkScriptedRight")
        Me.chkScriptedRight.Name = "chkScriptedRight"
        Me.chkScriptedRight.UseVisualStyleBackColor = True
        '
        'cboEvaluator
        '
        Me.cboEvaluator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEvaluator.FormattingEnabled = True
        resources.ApplyResources(Me.cboEvaluator, "cboEvaluator")
        Me.cboEvaluator.Name = "cboEvaluator"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtCompareString
        '
        resources.ApplyResources(Me.txtCompareString, "txtCompareString")
        Me.txtCompareString.Name = "txtCompareString"
        Me.txtCompareString.TabStop = False
        '
        'chkScriptedLeft
        '
        resources.ApplyResources(Me.chkScriptedLeft, "chkScriptedLeft")
        Me.chkScriptedLeft.Name = "chkScriptedLeft"
        Me.chkScriptedLeft.UseVisualStyleBackColor = True
        '
        'ValueCheckUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboEvaluator)
        Me.Controls.Add(Me.txtValueString)
        Me.Controls.Add(Me.cboItem)
        Me.Controls.Add(Me.txtCompareString)
        Me.Controls.Add(Me.chkScriptedLeft)
        Me.Controls.Add(Me.chkScriptedRight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblItem)
        Me.Name = "ValueCheckUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtValueString As TextBox
    Friend WithEvents cboItem As ComboBox
    Friend WithEvents lblItem As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents chkScriptedRight As CheckBox
    Friend WithEvents cboEvaluator As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtCompareString As TextBox
    Friend WithEvents chkScriptedLeft As CheckBox
End Class
End Namespace
