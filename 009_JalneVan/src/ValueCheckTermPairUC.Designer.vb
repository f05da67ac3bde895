<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueCheckTermPairUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValueCheckTermPairUC))
        Me.picRowHeader = New System.Windows.Forms.PictureBox()
        Me.TermUC_ValueCheckTermPair_OutputTerm = New JalneVan.Conditions.TermUC()
        Me.TermUC_ValueCheckTermPair_CheckTerm = New JalneVan.Conditions.TermUC()
        CType(Me.picRowHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picRowHeader
        '
        Me.picRowHeader.BackColor = System.Drawing.SystemColors.ControlDark
        Me.picRowHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picRowHeader, "picRowHeader")
        Me.picRowHeader.Name = "picRowHeader"
        Me.picRowHeader.TabStop = False
        '
        'TermUC_ValueCheckTermPair_OutputTerm
        '
        Me.TermUC_ValueCheckTermPair_OutputTerm.Context = Nothing
        Me.TermUC_ValueCheckTermPair_OutputTerm.Debugging = False
        resources.ApplyResources(Me.TermUC_ValueCheckTermPair_OutputTerm, "TermUC_ValueCheckTermPair_OutputTerm")
        Me.TermUC_ValueCheckTermPair_OutputTerm.Name = "TermUC_ValueCheckTermPair_OutputTerm"
        Me.TermUC_ValueCheckTermPair_OutputTerm.Term = Nothing
        '
        'TermUC_ValueCheckTermPair_CheckTerm
        '
        Me.TermUC_ValueCheckTermPair_CheckTerm.Context = Nothing
        Me.TermUC_ValueCheckTermPair_CheckTerm.Debugging = False
        resources.ApplyResources(Me.TermUC_ValueCheckTermPair_CheckTerm, "TermUC_ValueCheckTermPair_CheckTerm")
        Me.TermUC_ValueCheckTermPair_CheckTerm.Name = "TermUC_ValueCheckTermPair_CheckTerm"
        Me.TermUC_ValueCheckTermPair_CheckTerm.Term = Nothing
        '
        'ValueCheckTermPairUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picRowHeader)
        Me.Controls.Add(Me.TermUC_ValueCheckTermPair_OutputTerm)
        Me.Controls.Add(Me.TermUC_ValueCheckTermPair_CheckTerm)
        Me.Name = "ValueCheckTermPairUC"
        CType(Me.picRowHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TermUC_ValueCheckTermPair_CheckTerm As JalneVan.Conditions.TermUC
    Friend WithEvents TermUC_ValueCheckTermPair_OutputTerm As JalneVan.Conditions.TermUC
    Friend WithEvents picRowHeader As System.Windows.Forms.PictureBox
End Class
