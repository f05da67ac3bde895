Imports JalneVan.UI.Controls

Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Divider
    Inherits BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Divider))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FBChkDefault = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Required = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Separators = New JalneVan.UI.Forms.FBCollectionCombo()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.AliasName = New JalneVan.UI.Forms.FBTextBox()
        Me.Normalize = New JalneVan.UI.Forms.FBTextBox()
        Me.DividerName = New JalneVan.UI.Forms.FBTextBox()
        Me.Order = New JalneVan.UI.Forms.FBTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.MasterSheetFooter = New JalneVan.UI.Forms.FBTextBox()
        Me.MasterSheetEntry = New JalneVan.UI.Forms.FBTextBox()
        Me.MasterSheetHeader = New JalneVan.UI.Forms.FBTextBox()
        Me.EnableMasterSheet = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblOrder
        '
        resources.ApplyResources(Me.lblOrder, "lblOrder")
        Me.lblOrder.Name = "lblOrder"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.FBChkDefault)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Required)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Separators)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.AliasName)
        Me.TabPage1.Controls.Add(Me.Normalize)
        Me.TabPage1.Controls.Add(Me.DividerName)
        Me.TabPage1.Controls.Add(Me.Order)
        Me.TabPage1.Controls.Add(Me.lblOrder)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'FBChkDefault
        '
        resources.ApplyResources(Me.FBChkDefault, "FBChkDefault")
        Me.FBChkDefault.FBObject = Nothing
        Me.FBChkDefault.FBProperty = "IsDefault"
        Me.FBChkDefault.Name = "FBChkDefault"
        Me.FBChkDefault.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Required
        '
        resources.ApplyResources(Me.Required, "Required")
        Me.Required.FBObject = Nothing
        Me.Required.FBProperty = "Required"
        Me.Required.Name = "Required"
        Me.Required.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Separators
        '
        Me.Separators.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Separators.FBCollection = "Project.Separators"
        Me.Separators.FBDisplay = "Name"
        Me.Separators.FBObject = Nothing
        Me.Separators.FBProperty = "Separator"
        Me.Separators.FBValue = "Name"
        Me.Separators.FormattingEnabled = True
        resources.ApplyResources(Me.Separators, "Separators")
        Me.Separators.Name = "Separators"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'AliasName
        '
        Me.AliasName.FBObject = Nothing
        Me.AliasName.FBProperty = "AliasName"
        resources.ApplyResources(Me.AliasName, "AliasName")
        Me.AliasName.Name = "AliasName"
        '
        'Normalize
        '
        Me.Normalize.FBObject = Nothing
        Me.Normalize.FBProperty = "NormalizedName"
        resources.ApplyResources(Me.Normalize, "Normalize")
        Me.Normalize.Name = "Normalize"
        '
        'DividerName
        '
        Me.DividerName.FBObject = Nothing
        Me.DividerName.FBProperty = "Name"
        resources.ApplyResources(Me.DividerName, "DividerName")
        Me.DividerName.Name = "DividerName"
        '
        'Order
        '
        Me.Order.FBObject = Nothing
        Me.Order.FBProperty = "SortOrder"
        resources.ApplyResources(Me.Order, "Order")
        Me.Order.Name = "Order"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.MasterSheetFooter)
        Me.TabPage2.Controls.Add(Me.MasterSheetEntry)
        Me.TabPage2.Controls.Add(Me.MasterSheetHeader)
        Me.TabPage2.Controls.Add(Me.EnableMasterSheet)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'MasterSheetFooter
        '
        Me.MasterSheetFooter.FBObject = Nothing
        Me.MasterSheetFooter.FBProperty = "MasterSheetFooter"
        resources.ApplyResources(Me.MasterSheetFooter, "MasterSheetFooter")
        Me.MasterSheetFooter.Name = "MasterSheetFooter"
        '
        'MasterSheetEntry
        '
        Me.MasterSheetEntry.FBObject = Nothing
        Me.MasterSheetEntry.FBProperty = "MasterSheetEntry"
        resources.ApplyResources(Me.MasterSheetEntry, "MasterSheetEntry")
        Me.MasterSheetEntry.Name = "MasterSheetEntry"
        '
        'MasterSheetHeader
        '
        Me.MasterSheetHeader.FBObject = Nothing
        Me.MasterSheetHeader.FBProperty = "MasterSheetHeader"
        resources.ApplyResources(Me.MasterSheetHeader, "MasterSheetHeader")
        Me.MasterSheetHeader.Name = "MasterSheetHeader"
        '
        'EnableMasterSheet
        '
        resources.ApplyResources(Me.EnableMasterSheet, "EnableMasterSheet")
        Me.EnableMasterSheet.FBObject = Nothing
        Me.EnableMasterSheet.FBProperty = "MasterSheet"
        Me.EnableMasterSheet.Name = "EnableMasterSheet"
        Me.EnableMasterSheet.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Divider
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Divider"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblOrder As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Order As FBTextBox
    Friend WithEvents DividerName As FBTextBox
    Friend WithEvents Normalize As FBTextBox
    Friend WithEvents AliasName As FBTextBox
    Friend WithEvents EnableMasterSheet As FBCheckBox
    Friend WithEvents MasterSheetHeader As FBTextBox
    Friend WithEvents MasterSheetEntry As FBTextBox
    Friend WithEvents MasterSheetFooter As FBTextBox
    Friend WithEvents Separators As FBCollectionCombo
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Required As FBCheckBox
    Friend WithEvents FBChkDefault As FBCheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
End Class
End Namespace
