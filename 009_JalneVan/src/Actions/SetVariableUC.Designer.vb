Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SetVariableUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetVariableUC))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtVarName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboVarObj = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TermUC1 = New JalneVan.Conditions.TermUC()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TermUC1
        '
        Me.TermUC1.Context = Nothing
        Me.TermUC1.Debugging = False
        resources.ApplyResources(Me.TermUC1, "TermUC1")
        Me.TermUC1.Name = "TermUC1"
        Me.TermUC1.Term = Nothing
        '
        'SetVariableUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TermUC1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboVarObj)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtVarName)
        Me.Name = "SetVariableUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtVarName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboVarObj As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TermUC1 As JalneVan.Conditions.TermUC
End Class
End Namespace
