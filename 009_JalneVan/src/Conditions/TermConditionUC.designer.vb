Namespace Conditions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TermConditionUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TermConditionUC))
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.RightTermUC = New JalneVan.Conditions.TermUC()
        Me.LeftTermUC = New JalneVan.Conditions.TermUC()
        Me.SuspendLayout()
        '
        'cboOperator
        '
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.FormattingEnabled = True
        resources.ApplyResources(Me.cboOperator, "cboOperator")
        Me.cboOperator.Name = "cboOperator"
        '
        'RightTermUC
        '
        Me.RightTermUC.Context = Nothing
        Me.RightTermUC.Debugging = False
        resources.ApplyResources(Me.RightTermUC, "RightTermUC")
        Me.RightTermUC.Name = "RightTermUC"
        Me.RightTermUC.Term = Nothing
        '
        'LeftTermUC
        '
        Me.LeftTermUC.Context = Nothing
        Me.LeftTermUC.Debugging = False
        resources.ApplyResources(Me.LeftTermUC, "LeftTermUC")
        Me.LeftTermUC.Name = "LeftTermUC"
        Me.LeftTermUC.Term = Nothing
        '
        'TermConditionUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RightTermUC)
        Me.Controls.Add(Me.LeftTermUC)
        Me.Controls.Add(Me.cboOperator)
        Me.Name = "TermConditionUC"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboOperator As ComboBox
    Friend WithEvents LeftTermUC As TermUC
    Friend WithEvents RightTermUC As TermUC
End Class
End Namespace
