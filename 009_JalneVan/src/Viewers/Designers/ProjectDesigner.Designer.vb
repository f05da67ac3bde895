Namespace Viewers.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectDesigner))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRequired = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.cmbFieldType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkRequired = New System.Windows.Forms.CheckBox()
        Me.btnFieldAdd = New System.Windows.Forms.Button()
        Me.btnFieldDelete = New System.Windows.Forms.Button()
        Me.btnFieldUp = New System.Windows.Forms.Button()
        Me.btnFieldDown = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtProjectName
        '
        resources.ApplyResources(Me.txtProjectName, "txtProjectName")
        Me.txtProjectName.Name = "txtProjectName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lvFields
        '
        resources.ApplyResources(Me.lvFields, "lvFields")
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colType, Me.colRequired})
        Me.lvFields.MultiSelect = False
        Me.lvFields.Name = "lvFields"
        Me.lvFields.UseCompatibleStateImageBehavior = False
        Me.lvFields.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        resources.ApplyResources(Me.colName, "colName")
        '
        'colType
        '
        resources.ApplyResources(Me.colType, "colType")
        '
        'colRequired
        '
        resources.ApplyResources(Me.colRequired, "colRequired")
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
        'txtFieldName
        '
        resources.ApplyResources(Me.txtFieldName, "txtFieldName")
        Me.txtFieldName.Name = "txtFieldName"
        '
        'cmbFieldType
        '
        resources.ApplyResources(Me.cmbFieldType, "cmbFieldType")
        Me.cmbFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFieldType.FormattingEnabled = True
        Me.cmbFieldType.Items.AddRange(New Object() {resources.GetString("cmbFieldType.Items"), resources.GetString("cmbFieldType.Items1"), resources.GetString("cmbFieldType.Items2"), resources.GetString("cmbFieldType.Items3"), resources.GetString("cmbFieldType.Items4"), resources.GetString("cmbFieldType.Items5"), resources.GetString("cmbFieldType.Items6"), resources.GetString("cmbFieldType.Items7")})
        Me.cmbFieldType.Name = "cmbFieldType"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkRequired
        '
        resources.ApplyResources(Me.chkRequired, "chkRequired")
        Me.chkRequired.Name = "chkRequired"
        Me.chkRequired.UseVisualStyleBackColor = True
        '
        'btnFieldAdd
        '
        resources.ApplyResources(Me.btnFieldAdd, "btnFieldAdd")
        Me.btnFieldAdd.Name = "btnFieldAdd"
        Me.btnFieldAdd.UseVisualStyleBackColor = True
        '
        'btnFieldDelete
        '
        resources.ApplyResources(Me.btnFieldDelete, "btnFieldDelete")
        Me.btnFieldDelete.Name = "btnFieldDelete"
        Me.btnFieldDelete.UseVisualStyleBackColor = True
        '
        'btnFieldUp
        '
        resources.ApplyResources(Me.btnFieldUp, "btnFieldUp")
        Me.btnFieldUp.Name = "btnFieldUp"
        Me.btnFieldUp.UseVisualStyleBackColor = True
        '
        'btnFieldDown
        '
        resources.ApplyResources(Me.btnFieldDown, "btnFieldDown")
        Me.btnFieldDown.Name = "btnFieldDown"
        Me.btnFieldDown.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lvFields)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.btnFieldDown)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.btnFieldUp)
        Me.Panel1.Controls.Add(Me.txtFieldName)
        Me.Panel1.Controls.Add(Me.btnFieldDelete)
        Me.Panel1.Controls.Add(Me.cmbFieldType)
        Me.Panel1.Controls.Add(Me.btnFieldAdd)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.chkRequired)
        Me.Panel1.Name = "Panel1"
        '
        'ProjectDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtProjectName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ProjectDesigner"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txtProjectName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lvFields As ListView
    Friend WithEvents Label3 As Label
    Friend WithEvents colName As ColumnHeader
    Friend WithEvents colType As ColumnHeader
    Friend WithEvents colRequired As ColumnHeader
    Friend WithEvents Label4 As Label
    Friend WithEvents txtFieldName As TextBox
    Friend WithEvents cmbFieldType As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents chkRequired As CheckBox
    Friend WithEvents btnFieldAdd As Button
    Friend WithEvents btnFieldDelete As Button
    Friend WithEvents btnFieldUp As Button
    Friend WithEvents btnFieldDown As Button
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents Panel1 As Panel
End Class
End Namespace
