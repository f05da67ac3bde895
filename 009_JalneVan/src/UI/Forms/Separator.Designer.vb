Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Separator
    Inherits JalneVan.UI.Forms.BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Separator))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.Order = New JalneVan.UI.Forms.FBTextBox()
        Me.SeparatorName = New JalneVan.UI.Forms.FBTextBox()
        Me.RelatetoField = New JalneVan.UI.Forms.FBTextBox()
        Me.AliasName = New JalneVan.UI.Forms.FBTextBox()
        Me.Normalized = New JalneVan.UI.Forms.FBTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Required = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FBChkDefault = New JalneVan.UI.Forms.FBCheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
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
        'Order
        '
        Me.Order.FBObject = Nothing
        Me.Order.FBProperty = "SortOrder"
        resources.ApplyResources(Me.Order, "Order")
        Me.Order.Name = "Order"
        '
        'SeparatorName
        '
        Me.SeparatorName.FBObject = Nothing
        Me.SeparatorName.FBProperty = "Name"
        resources.ApplyResources(Me.SeparatorName, "SeparatorName")
        Me.SeparatorName.Name = "SeparatorName"
        '
        'RelatetoField
        '
        Me.RelatetoField.FBObject = Nothing
        Me.RelatetoField.FBProperty = "SepRelation"
        resources.ApplyResources(Me.RelatetoField, "RelatetoField")
        Me.RelatetoField.Name = "RelatetoField"
        '
        'AliasName
        '
        Me.AliasName.FBObject = Nothing
        Me.AliasName.FBProperty = "AliasName"
        resources.ApplyResources(Me.AliasName, "AliasName")
        Me.AliasName.Name = "AliasName"
        '
        'Normalized
        '
        Me.Normalized.FBObject = Nothing
        Me.Normalized.FBProperty = "NormalizedName"
        resources.ApplyResources(Me.Normalized, "Normalized")
        Me.Normalized.Name = "Normalized"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Required
        '
        resources.ApplyResources(Me.Required, "Required")
        Me.Required.FBObject = Nothing
        Me.Required.FBProperty = "Required"
        Me.Required.Name = "Required"
        Me.Required.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'FBChkDefault
        '
        resources.ApplyResources(Me.FBChkDefault, "FBChkDefault")
        Me.FBChkDefault.FBObject = Nothing
        Me.FBChkDefault.FBProperty = "IsDefault"
        Me.FBChkDefault.Name = "FBChkDefault"
        Me.FBChkDefault.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Separator
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.FBChkDefault)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Required)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Normalized)
        Me.Controls.Add(Me.AliasName)
        Me.Controls.Add(Me.RelatetoField)
        Me.Controls.Add(Me.SeparatorName)
        Me.Controls.Add(Me.Order)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOrder)
        Me.Name = "Separator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents Order As FBTextBox
    Friend WithEvents SeparatorName As FBTextBox
    Friend WithEvents RelatetoField As FBTextBox
    Friend WithEvents AliasName As FBTextBox
    Friend WithEvents Normalized As FBTextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Required As FBCheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FBChkDefault As FBCheckBox
    Friend WithEvents Label7 As Label
End Class
End Namespace
