Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtendedUpdateUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtendedUpdateUC))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lbDscpt = New System.Windows.Forms.Label()
        Me.cbProperty = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TermUCValue = New JalneVan.Conditions.TermUC()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lbDscpt)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'lbDscpt
        '
        resources.ApplyResources(Me.lbDscpt, "lbDscpt")
        Me.lbDscpt.Name = "lbDscpt"
        '
        'cbProperty
        '
        Me.cbProperty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProperty.FormattingEnabled = True
        resources.ApplyResources(Me.cbProperty, "cbProperty")
        Me.cbProperty.Name = "cbProperty"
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
        'TermUCValue
        '
        Me.TermUCValue.Context = Nothing
        Me.TermUCValue.Debugging = False
        resources.ApplyResources(Me.TermUCValue, "TermUCValue")
        Me.TermUCValue.Name = "TermUCValue"
        Me.TermUCValue.Term = Nothing
        '
        'ExtendedUpdateUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TermUCValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbProperty)
        Me.Controls.Add(Me.GroupBox4)
        Me.Name = "ExtendedUpdateUC"
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox4 As Windows.Forms.GroupBox
    Friend WithEvents lbDscpt As Windows.Forms.Label
    Friend WithEvents cbProperty As Windows.Forms.ComboBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents TermUCValue As Conditions.TermUC
End Class
End Namespace
