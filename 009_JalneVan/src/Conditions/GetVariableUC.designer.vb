Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetVariableUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GetVariableUC))
        Me.txtVarName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboVarObj = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.radDate = New System.Windows.Forms.RadioButton()
        Me.radNumber = New System.Windows.Forms.RadioButton()
        Me.radText = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtVarName
        '
        resources.ApplyResources(Me.txtVarName, "txtVarName")
        Me.txtVarName.Name = "txtVarName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboVarObj
        '
        Me.cboVarObj.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVarObj.FormattingEnabled = True
        Me.cboVarObj.Items.AddRange(New Object() {resources.GetString("cboVarObj.Items"), resources.GetString("cboVarObj.Items1"), resources.GetString("cboVarObj.Items2"), resources.GetString("cboVarObj.Items3"), resources.GetString("cboVarObj.Items4"), resources.GetString("cboVarObj.Items5"), resources.GetString("cboVarObj.Items6"), resources.GetString("cboVarObj.Items7")})
        resources.ApplyResources(Me.cboVarObj, "cboVarObj")
        Me.cboVarObj.Name = "cboVarObj"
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
        'radDate
        '
        resources.ApplyResources(Me.radDate, "radDate")
        Me.radDate.Name = "radDate"
        Me.radDate.TabStop = True
        Me.radDate.UseVisualStyleBackColor = True
        '
        'radNumber
        '
        resources.ApplyResources(Me.radNumber, "radNumber")
        Me.radNumber.Name = "radNumber"
        Me.radNumber.TabStop = True
        Me.radNumber.UseVisualStyleBackColor = True
        '
        'radText
        '
        resources.ApplyResources(Me.radText, "radText")
        Me.radText.Name = "radText"
        Me.radText.TabStop = True
        Me.radText.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GetVariableUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.radDate)
        Me.Controls.Add(Me.radNumber)
        Me.Controls.Add(Me.radText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboVarObj)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtVarName)
        Me.Name = "GetVariableUC"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtVarName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboVarObj As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents radDate As RadioButton
    Friend WithEvents radNumber As RadioButton
    Friend WithEvents radText As RadioButton
    Friend WithEvents Label1 As Label
End Class
End Namespace
