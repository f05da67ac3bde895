Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZonalOCRTemplateSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private components As ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZonalOCRTemplateSetup))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlDocTypePageRemoval = New System.Windows.Forms.Panel()
        Me.txtMaxPageCount = New System.Windows.Forms.NumericUpDown()
        Me.ddlPageRemoval = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblIndexFields = New System.Windows.Forms.Label()
        Me.lblMatchingValue = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnIndexFieldsDelete = New System.Windows.Forms.Button()
        Me.btnIndexFieldsAdd = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnMatchingValuesDelete = New System.Windows.Forms.Button()
        Me.btnMatchingValuesAdd = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lvIndexFields = New System.Windows.Forms.ListView()
        Me.txtTemplateName = New System.Windows.Forms.TextBox()
        Me.lblTemplateList = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lvMatchingValues = New System.Windows.Forms.ListView()
        Me.pnlIZButtons = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSaveAndClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.pnlDocTypePageRemoval.SuspendLayout()
        CType(Me.txtMaxPageCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlIZButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlDocTypePageRemoval)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblIndexFields)
        Me.Panel1.Controls.Add(Me.lblMatchingValue)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.txtTemplateName)
        Me.Panel1.Controls.Add(Me.lblTemplateList)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.pnlIZButtons)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'pnlDocTypePageRemoval
        '
        Me.pnlDocTypePageRemoval.Controls.Add(Me.txtMaxPageCount)
        Me.pnlDocTypePageRemoval.Controls.Add(Me.ddlPageRemoval)
        Me.pnlDocTypePageRemoval.Controls.Add(Me.Label4)
        Me.pnlDocTypePageRemoval.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.pnlDocTypePageRemoval, "pnlDocTypePageRemoval")
        Me.pnlDocTypePageRemoval.Name = "pnlDocTypePageRemoval"
        '
        'txtMaxPageCount
        '
        resources.ApplyResources(Me.txtMaxPageCount, "txtMaxPageCount")
        Me.txtMaxPageCount.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtMaxPageCount.Name = "txtMaxPageCount"
        Me.txtMaxPageCount.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'ddlPageRemoval
        '
        Me.ddlPageRemoval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPageRemoval.FormattingEnabled = True
        resources.ApplyResources(Me.ddlPageRemoval, "ddlPageRemoval")
        Me.ddlPageRemoval.Name = "ddlPageRemoval"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'lblIndexFields
        '
        resources.ApplyResources(Me.lblIndexFields, "lblIndexFields")
        Me.lblIndexFields.Name = "lblIndexFields"
        '
        'lblMatchingValue
        '
        resources.ApplyResources(Me.lblMatchingValue, "lblMatchingValue")
        Me.lblMatchingValue.Name = "lblMatchingValue"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnIndexFieldsDelete)
        Me.Panel4.Controls.Add(Me.btnIndexFieldsAdd)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'btnIndexFieldsDelete
        '
        resources.ApplyResources(Me.btnIndexFieldsDelete, "btnIndexFieldsDelete")
        Me.btnIndexFieldsDelete.Name = "btnIndexFieldsDelete"
        Me.btnIndexFieldsDelete.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnIndexFieldsDelete, resources.GetString("btnIndexFieldsDelete.ToolTip"))
        Me.btnIndexFieldsDelete.UseVisualStyleBackColor = True
        '
        'btnIndexFieldsAdd
        '
        resources.ApplyResources(Me.btnIndexFieldsAdd, "btnIndexFieldsAdd")
        Me.btnIndexFieldsAdd.Name = "btnIndexFieldsAdd"
        Me.btnIndexFieldsAdd.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnIndexFieldsAdd, resources.GetString("btnIndexFieldsAdd.ToolTip"))
        Me.btnIndexFieldsAdd.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnMatchingValuesDelete)
        Me.Panel3.Controls.Add(Me.btnMatchingValuesAdd)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'btnMatchingValuesDelete
        '
        resources.ApplyResources(Me.btnMatchingValuesDelete, "btnMatchingValuesDelete")
        Me.btnMatchingValuesDelete.Name = "btnMatchingValuesDelete"
        Me.btnMatchingValuesDelete.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMatchingValuesDelete, resources.GetString("btnMatchingValuesDelete.ToolTip"))
        Me.btnMatchingValuesDelete.UseVisualStyleBackColor = True
        '
        'btnMatchingValuesAdd
        '
        resources.ApplyResources(Me.btnMatchingValuesAdd, "btnMatchingValuesAdd")
        Me.btnMatchingValuesAdd.Name = "btnMatchingValuesAdd"
        Me.btnMatchingValuesAdd.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMatchingValuesAdd, resources.GetString("btnMatchingValuesAdd.ToolTip"))
        Me.btnMatchingValuesAdd.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lvIndexFields)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lvIndexFields
        '
        Me.lvIndexFields.FullRowSelect = True
        resources.ApplyResources(Me.lvIndexFields, "lvIndexFields")
        Me.lvIndexFields.Name = "lvIndexFields"
        Me.lvIndexFields.UseCompatibleStateImageBehavior = False
        Me.lvIndexFields.View = System.Windows.Forms.View.Details
        '
        'txtTemplateName
        '
        resources.ApplyResources(Me.txtTemplateName, "txtTemplateName")
        Me.txtTemplateName.Name = "txtTemplateName"
        '
        'lblTemplateList
        '
        resources.ApplyResources(Me.lblTemplateList, "lblTemplateList")
        Me.lblTemplateList.Name = "lblTemplateList"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lvMatchingValues)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'lvMatchingValues
        '
        resources.ApplyResources(Me.lvMatchingValues, "lvMatchingValues")
        Me.lvMatchingValues.FullRowSelect = True
        Me.lvMatchingValues.Name = "lvMatchingValues"
        Me.lvMatchingValues.UseCompatibleStateImageBehavior = False
        Me.lvMatchingValues.View = System.Windows.Forms.View.Details
        '
        'pnlIZButtons
        '
        Me.pnlIZButtons.Controls.Add(Me.btnClose)
        Me.pnlIZButtons.Controls.Add(Me.btnSaveAndClose)
        resources.ApplyResources(Me.pnlIZButtons, "pnlIZButtons")
        Me.pnlIZButtons.Name = "pnlIZButtons"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnSaveAndClose, "btnSaveAndClose")
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.ToolTip1.SetToolTip(Me.btnSaveAndClose, resources.GetString("btnSaveAndClose.ToolTip"))
        Me.btnSaveAndClose.UseVisualStyleBackColor = True
        '
        'frmZonalOCRTemplateSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZonalOCRTemplateSetup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlDocTypePageRemoval.ResumeLayout(False)
        Me.pnlDocTypePageRemoval.PerformLayout()
        CType(Me.txtMaxPageCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.pnlIZButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblIndexFields As Label
    Friend WithEvents lblMatchingValue As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnIndexFieldsDelete As Button
    Friend WithEvents btnIndexFieldsAdd As Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents btnMatchingValuesDelete As Button
    Friend WithEvents btnMatchingValuesAdd As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lvIndexFields As ListView
    Friend WithEvents txtTemplateName As TextBox
    Friend WithEvents lblTemplateList As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents lvMatchingValues As ListView
    Friend WithEvents pnlIZButtons As Panel
    Friend WithEvents btnSaveAndClose As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnClose As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlDocTypePageRemoval As Panel
    Friend WithEvents txtMaxPageCount As NumericUpDown
    Friend WithEvents ddlPageRemoval As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
End Class
End Namespace
