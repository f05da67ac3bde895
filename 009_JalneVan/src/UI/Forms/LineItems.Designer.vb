Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineItems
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LineItems))
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnAdvanceIndexing = New System.Windows.Forms.Button()
        Me.pnlLineCalculation = New System.Windows.Forms.Panel()
        Me.txtbVariance = New System.Windows.Forms.TextBox()
        Me.lblVariance = New System.Windows.Forms.Label()
        Me.txtbLineItemTotal = New System.Windows.Forms.TextBox()
        Me.lblLineTotal = New System.Windows.Forms.Label()
        Me.txtbInvoiceTotal = New System.Windows.Forms.TextBox()
        Me.lblInvoiceTotal = New System.Windows.Forms.Label()
        Me.btnSaveLineItems = New System.Windows.Forms.Button()
        Me.btnDelLineItem = New System.Windows.Forms.Button()
        Me.btnAddLineItem = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lvLineItems = New FBListView()
        Me.Panel4.SuspendLayout()
        Me.pnlLineCalculation.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gray
        Me.Panel4.Controls.Add(Me.btnAdvanceIndexing)
        Me.Panel4.Controls.Add(Me.pnlLineCalculation)
        Me.Panel4.Controls.Add(Me.btnSaveLineItems)
        Me.Panel4.Controls.Add(Me.btnDelLineItem)
        Me.Panel4.Controls.Add(Me.btnAddLineItem)
        Me.Panel4.Controls.Add(Me.lblHeader)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel4.Name = "Panel4"
        '
        'btnAdvanceIndexing
        '
        resources.ApplyResources(Me.btnAdvanceIndexing, "btnAdvanceIndexing")
        Me.btnAdvanceIndexing.Image = Global.JalneVan.My.Resources.Resources.ContractAdd16_gif
        Me.btnAdvanceIndexing.Name = "btnAdvanceIndexing"
        Me.btnAdvanceIndexing.TabStop = False
        Me.btnAdvanceIndexing.UseVisualStyleBackColor = True
        '
        'pnlLineCalculation
        '
        Me.pnlLineCalculation.Controls.Add(Me.txtbVariance)
        Me.pnlLineCalculation.Controls.Add(Me.lblVariance)
        Me.pnlLineCalculation.Controls.Add(Me.txtbLineItemTotal)
        Me.pnlLineCalculation.Controls.Add(Me.lblLineTotal)
        Me.pnlLineCalculation.Controls.Add(Me.txtbInvoiceTotal)
        Me.pnlLineCalculation.Controls.Add(Me.lblInvoiceTotal)
        resources.ApplyResources(Me.pnlLineCalculation, "pnlLineCalculation")
        Me.pnlLineCalculation.Name = "pnlLineCalculation"
        '
        'txtbVariance
        '
        resources.ApplyResources(Me.txtbVariance, "txtbVariance")
        Me.txtbVariance.Name = "txtbVariance"
        Me.txtbVariance.ReadOnly = True
        '
        'lblVariance
        '
        resources.ApplyResources(Me.lblVariance, "lblVariance")
        Me.lblVariance.Name = "lblVariance"
        '
        'txtbLineItemTotal
        '
        resources.ApplyResources(Me.txtbLineItemTotal, "txtbLineItemTotal")
        Me.txtbLineItemTotal.Name = "txtbLineItemTotal"
        Me.txtbLineItemTotal.ReadOnly = True
        '
        'lblLineTotal
        '
        resources.ApplyResources(Me.lblLineTotal, "lblLineTotal")
        Me.lblLineTotal.Name = "lblLineTotal"
        '
        'txtbInvoiceTotal
        '
        resources.ApplyResources(Me.txtbInvoiceTotal, "txtbInvoiceTotal")
        Me.txtbInvoiceTotal.Name = "txtbInvoiceTotal"
        Me.txtbInvoiceTotal.ReadOnly = True
        '
        'lblInvoiceTotal
        '
        resources.ApplyResources(Me.lblInvoiceTotal, "lblInvoiceTotal")
        Me.lblInvoiceTotal.Name = "lblInvoiceTotal"
        '
        'btnSaveLineItems
        '
        resources.ApplyResources(Me.btnSaveLineItems, "btnSaveLineItems")
        Me.btnSaveLineItems.Image = Global.JalneVan.My.Resources.Resources.FB_Save_16
        Me.btnSaveLineItems.Name = "btnSaveLineItems"
        Me.btnSaveLineItems.TabStop = False
        Me.btnSaveLineItems.UseVisualStyleBackColor = True
        '
        'btnDelLineItem
        '
        resources.ApplyResources(Me.btnDelLineItem, "btnDelLineItem")
        Me.btnDelLineItem.Image = Global.JalneVan.My.Resources.Resources.FB_Close_16
        Me.btnDelLineItem.Name = "btnDelLineItem"
        Me.btnDelLineItem.TabStop = False
        Me.btnDelLineItem.UseVisualStyleBackColor = True
        '
        'btnAddLineItem
        '
        resources.ApplyResources(Me.btnAddLineItem, "btnAddLineItem")
        Me.btnAddLineItem.Image = Global.JalneVan.My.Resources.Resources.FB_add_16
        Me.btnAddLineItem.Name = "btnAddLineItem"
        Me.btnAddLineItem.TabStop = False
        Me.btnAddLineItem.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        resources.ApplyResources(Me.lblHeader, "lblHeader")
        Me.lblHeader.Name = "lblHeader"
        '
        'lvLineItems
        '
        resources.ApplyResources(Me.lvLineItems, "lvLineItems")
        Me.lvLineItems.FullRowSelect = True
        Me.lvLineItems.GridLines = True
        Me.lvLineItems.Name = "lvLineItems"
        Me.lvLineItems.ShowGroups = False
        Me.lvLineItems.UseCompatibleStateImageBehavior = False
        Me.lvLineItems.View = System.Windows.Forms.View.Details
        '
        'LineItems
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvLineItems)
        Me.Controls.Add(Me.Panel4)
        Me.Name = "LineItems"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlLineCalculation.ResumeLayout(False)
        Me.pnlLineCalculation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvLineItems As FBListView
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnDelLineItem As Button
    Friend WithEvents btnAddLineItem As Button
    Friend WithEvents lblHeader As Label
    Friend WithEvents btnSaveLineItems As Button
    Friend WithEvents pnlLineCalculation As Panel
    Friend WithEvents txtbVariance As TextBox
    Friend WithEvents lblVariance As Label
    Friend WithEvents txtbLineItemTotal As TextBox
    Friend WithEvents lblLineTotal As Label
    Friend WithEvents txtbInvoiceTotal As TextBox
    Friend WithEvents lblInvoiceTotal As Label
    Friend WithEvents btnAdvanceIndexing As Button
End Class
End Namespace
