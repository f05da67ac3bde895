Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateValueUC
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateValueUC))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboUpdateObject = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.stringCBO = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TermUC1 = New JalneVan.Conditions.TermUC()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboUpdateObject
        '
        Me.cboUpdateObject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateObject.DropDownWidth = 100
        Me.cboUpdateObject.FormattingEnabled = True
        resources.ApplyResources(Me.cboUpdateObject, "cboUpdateObject")
        Me.cboUpdateObject.Name = "cboUpdateObject"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'stringCBO
        '
        Me.stringCBO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.stringCBO.FormattingEnabled = True
        resources.ApplyResources(Me.stringCBO, "stringCBO")
        Me.stringCBO.Name = "stringCBO"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'TermUC1
        '
        Me.TermUC1.Context = Nothing
        Me.TermUC1.Debugging = False
        resources.ApplyResources(Me.TermUC1, "TermUC1")
        Me.TermUC1.Name = "TermUC1"
        Me.TermUC1.Term = Nothing
        '
        'UpdateValueUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TermUC1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.stringCBO)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboUpdateObject)
        Me.Name = "UpdateValueUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cboUpdateObject As ComboBox
    Friend WithEvents stringCBO As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TermUC1 As JalneVan.Conditions.TermUC
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class
End Namespace
