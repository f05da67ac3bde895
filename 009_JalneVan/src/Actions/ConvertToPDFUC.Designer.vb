Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConvertToPDFUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConvertToPDFUC))
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpBoxDocTypes = New System.Windows.Forms.GroupBox()
        Me.rdbHtml = New System.Windows.Forms.RadioButton()
        Me.rdbWord = New System.Windows.Forms.RadioButton()
        Me.rdbTiff = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlWordOptions = New System.Windows.Forms.Panel()
        Me.saveToDivTermUC = New JalneVan.Conditions.TermUC()
        Me.pdfNameTermUC = New JalneVan.Conditions.TermUC()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkPDFAsRI = New System.Windows.Forms.CheckBox()
        Me.pnlTiffOptions = New System.Windows.Forms.Panel()
        Me.cboDocument = New System.Windows.Forms.ComboBox()
        Me.divTermUC = New JalneVan.Conditions.TermUC()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpBoxDocTypes.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlWordOptions.SuspendLayout()
        Me.pnlTiffOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'grpBoxDocTypes
        '
        Me.grpBoxDocTypes.Controls.Add(Me.rdbHtml)
        Me.grpBoxDocTypes.Controls.Add(Me.rdbWord)
        Me.grpBoxDocTypes.Controls.Add(Me.rdbTiff)
        resources.ApplyResources(Me.grpBoxDocTypes, "grpBoxDocTypes")
        Me.grpBoxDocTypes.Name = "grpBoxDocTypes"
        Me.grpBoxDocTypes.TabStop = False
        '
        'rdbHtml
        '
        resources.ApplyResources(Me.rdbHtml, "rdbHtml")
        Me.rdbHtml.Name = "rdbHtml"
        Me.rdbHtml.TabStop = True
        Me.rdbHtml.UseVisualStyleBackColor = True
        '
        'rdbWord
        '
        resources.ApplyResources(Me.rdbWord, "rdbWord")
        Me.rdbWord.Name = "rdbWord"
        Me.rdbWord.TabStop = True
        Me.rdbWord.UseVisualStyleBackColor = True
        '
        'rdbTiff
        '
        resources.ApplyResources(Me.rdbTiff, "rdbTiff")
        Me.rdbTiff.Name = "rdbTiff"
        Me.rdbTiff.TabStop = True
        Me.rdbTiff.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlWordOptions)
        Me.Panel1.Controls.Add(Me.pnlTiffOptions)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'pnlWordOptions
        '
        Me.pnlWordOptions.Controls.Add(Me.saveToDivTermUC)
        Me.pnlWordOptions.Controls.Add(Me.pdfNameTermUC)
        Me.pnlWordOptions.Controls.Add(Me.Label5)
        Me.pnlWordOptions.Controls.Add(Me.Label4)
        Me.pnlWordOptions.Controls.Add(Me.chkPDFAsRI)
        resources.ApplyResources(Me.pnlWordOptions, "pnlWordOptions")
        Me.pnlWordOptions.Name = "pnlWordOptions"
        '
        'saveToDivTermUC
        '
        Me.saveToDivTermUC.Context = Nothing
        Me.saveToDivTermUC.Debugging = False
        resources.ApplyResources(Me.saveToDivTermUC, "saveToDivTermUC")
        Me.saveToDivTermUC.Name = "saveToDivTermUC"
        Me.saveToDivTermUC.Term = Nothing
        '
        'pdfNameTermUC
        '
        Me.pdfNameTermUC.Context = Nothing
        Me.pdfNameTermUC.Debugging = False
        resources.ApplyResources(Me.pdfNameTermUC, "pdfNameTermUC")
        Me.pdfNameTermUC.Name = "pdfNameTermUC"
        Me.pdfNameTermUC.Term = Nothing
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
        'chkPDFAsRI
        '
        resources.ApplyResources(Me.chkPDFAsRI, "chkPDFAsRI")
        Me.chkPDFAsRI.Name = "chkPDFAsRI"
        Me.chkPDFAsRI.UseVisualStyleBackColor = True
        '
        'pnlTiffOptions
        '
        Me.pnlTiffOptions.Controls.Add(Me.cboDocument)
        Me.pnlTiffOptions.Controls.Add(Me.divTermUC)
        Me.pnlTiffOptions.Controls.Add(Me.Label3)
        Me.pnlTiffOptions.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlTiffOptions, "pnlTiffOptions")
        Me.pnlTiffOptions.Name = "pnlTiffOptions"
        '
        'cboDocument
        '
        Me.cboDocument.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocument.FormattingEnabled = True
        resources.ApplyResources(Me.cboDocument, "cboDocument")
        Me.cboDocument.Name = "cboDocument"
        '
        'divTermUC
        '
        Me.divTermUC.Context = Nothing
        Me.divTermUC.Debugging = False
        resources.ApplyResources(Me.divTermUC, "divTermUC")
        Me.divTermUC.Name = "divTermUC"
        Me.divTermUC.Term = Nothing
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
        'ConvertToPDFUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpBoxDocTypes)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ConvertToPDFUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpBoxDocTypes.ResumeLayout(False)
        Me.grpBoxDocTypes.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnlWordOptions.ResumeLayout(False)
        Me.pnlWordOptions.PerformLayout()
        Me.pnlTiffOptions.ResumeLayout(False)
        Me.pnlTiffOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblDescription As Windows.Forms.Label
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents grpBoxDocTypes As Windows.Forms.GroupBox
    Friend WithEvents rdbWord As Windows.Forms.RadioButton
    Friend WithEvents rdbTiff As Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents pnlTiffOptions As Windows.Forms.Panel
    Friend WithEvents cboDocument As Windows.Forms.ComboBox
    Friend WithEvents divTermUC As Conditions.TermUC
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents pnlWordOptions As Windows.Forms.Panel
    Friend WithEvents chkPDFAsRI As Windows.Forms.CheckBox
    Friend WithEvents saveToDivTermUC As Conditions.TermUC
    Friend WithEvents pdfNameTermUC As Conditions.TermUC
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents rdbHtml As Windows.Forms.RadioButton
End Class
End Namespace
