Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RouteStepFieldUpdate
    Inherits BaseControl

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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RouteStepFieldUpdate))
        Me.UpdateFieldValue = New FBTextBox()
        Me.RouteStepFieldUpdateId = New FBTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.FieldToUpdate = New FBCollectionCombo()
        Me.rdoStepEntered = New System.Windows.Forms.RadioButton()
        Me.rdoStepCompleted = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'UpdateFieldValue
        '
        Me.UpdateFieldValue.FBObject = Nothing
        Me.UpdateFieldValue.FBProperty = "UpdateFieldValue"
        resources.ApplyResources(Me.UpdateFieldValue, "UpdateFieldValue")
        Me.UpdateFieldValue.Name = "UpdateFieldValue"
        '
        'RouteStepFieldUpdateId
        '
        Me.RouteStepFieldUpdateId.FBObject = Nothing
        Me.RouteStepFieldUpdateId.FBProperty = "RouteStepFieldUpdateId"
        resources.ApplyResources(Me.RouteStepFieldUpdateId, "RouteStepFieldUpdateId")
        Me.RouteStepFieldUpdateId.Name = "RouteStepFieldUpdateId"
        Me.RouteStepFieldUpdateId.ReadOnly = True
        Me.RouteStepFieldUpdateId.TabStop = False
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'FieldToUpdate
        '
        Me.FieldToUpdate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FieldToUpdate.FBCollection = "Project.Fields"
        Me.FieldToUpdate.FBDisplay = "Name"
        Me.FieldToUpdate.FBObject = Nothing
        Me.FieldToUpdate.FBProperty = "UpdateFieldNumber"
        Me.FieldToUpdate.FBValue = "Number"
        Me.FieldToUpdate.FormattingEnabled = True
        resources.ApplyResources(Me.FieldToUpdate, "FieldToUpdate")
        Me.FieldToUpdate.Name = "FieldToUpdate"
        '
        'rdoStepEntered
        '
        resources.ApplyResources(Me.rdoStepEntered, "rdoStepEntered")
        Me.rdoStepEntered.Name = "rdoStepEntered"
        Me.rdoStepEntered.UseVisualStyleBackColor = True
        '
        'rdoStepCompleted
        '
        resources.ApplyResources(Me.rdoStepCompleted, "rdoStepCompleted")
        Me.rdoStepCompleted.Checked = True
        Me.rdoStepCompleted.Name = "rdoStepCompleted"
        Me.rdoStepCompleted.TabStop = True
        Me.rdoStepCompleted.UseVisualStyleBackColor = True
        '
        'RouteStepFieldUpdate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rdoStepEntered)
        Me.Controls.Add(Me.rdoStepCompleted)
        Me.Controls.Add(Me.FieldToUpdate)
        Me.Controls.Add(Me.UpdateFieldValue)
        Me.Controls.Add(Me.RouteStepFieldUpdateId)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblName)
        Me.Name = "RouteStepFieldUpdate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UpdateFieldValue As FBTextBox
    Friend WithEvents RouteStepFieldUpdateId As FBTextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblName As Label
    Friend WithEvents FieldToUpdate As FBCollectionCombo
    Friend WithEvents rdoStepEntered As RadioButton
    Friend WithEvents rdoStepCompleted As RadioButton
End Class
End Namespace
