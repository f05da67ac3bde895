Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendEmailUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SendEmailUC))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lb_email = New System.Windows.Forms.Label()
        Me.lb_subject = New System.Windows.Forms.Label()
        Me.lb_body = New System.Windows.Forms.Label()
        Me.lb_includeitem = New System.Windows.Forms.Label()
        Me.lv_IncludedItems = New System.Windows.Forms.ListView()
        Me.TermUCTo = New JalneVan.Conditions.TermUC()
        Me.TermUCSubject = New JalneVan.Conditions.TermUC()
        Me.TermUCBody = New JalneVan.Conditions.TermUC()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.tabPageInfo = New System.Windows.Forms.TabPage()
        Me.lb_from = New System.Windows.Forms.Label()
        Me.TermUCFrom = New JalneVan.Conditions.TermUC()
        Me.tabPageAttachDoc = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbRoutedDoc = New System.Windows.Forms.CheckBox()
        Me.cboDocument = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.divTermUC = New JalneVan.Conditions.TermUC()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.tabControl.SuspendLayout()
        Me.tabPageInfo.SuspendLayout()
        Me.tabPageAttachDoc.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lb_email
        '
        resources.ApplyResources(Me.lb_email, "lb_email")
        Me.lb_email.Name = "lb_email"
        '
        'lb_subject
        '
        resources.ApplyResources(Me.lb_subject, "lb_subject")
        Me.lb_subject.Name = "lb_subject"
        '
        'lb_body
        '
        resources.ApplyResources(Me.lb_body, "lb_body")
        Me.lb_body.Name = "lb_body"
        '
        'lb_includeitem
        '
        resources.ApplyResources(Me.lb_includeitem, "lb_includeitem")
        Me.lb_includeitem.Name = "lb_includeitem"
        '
        'lv_IncludedItems
        '
        Me.lv_IncludedItems.CheckBoxes = True
        resources.ApplyResources(Me.lv_IncludedItems, "lv_IncludedItems")
        Me.lv_IncludedItems.Name = "lv_IncludedItems"
        Me.lv_IncludedItems.UseCompatibleStateImageBehavior = False
        Me.lv_IncludedItems.View = System.Windows.Forms.View.List
        '
        'TermUCTo
        '
        Me.TermUCTo.Context = Nothing
        Me.TermUCTo.Debugging = False
        resources.ApplyResources(Me.TermUCTo, "TermUCTo")
        Me.TermUCTo.Name = "TermUCTo"
        Me.TermUCTo.Term = Nothing
        '
        'TermUCSubject
        '
        Me.TermUCSubject.Context = Nothing
        Me.TermUCSubject.Debugging = False
        resources.ApplyResources(Me.TermUCSubject, "TermUCSubject")
        Me.TermUCSubject.Name = "TermUCSubject"
        Me.TermUCSubject.Term = Nothing
        '
        'TermUCBody
        '
        Me.TermUCBody.Context = Nothing
        Me.TermUCBody.Debugging = False
        resources.ApplyResources(Me.TermUCBody, "TermUCBody")
        Me.TermUCBody.Name = "TermUCBody"
        Me.TermUCBody.Term = Nothing
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.tabPageInfo)
        Me.tabControl.Controls.Add(Me.tabPageAttachDoc)
        resources.ApplyResources(Me.tabControl, "tabControl")
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        '
        'tabPageInfo
        '
        Me.tabPageInfo.Controls.Add(Me.lb_from)
        Me.tabPageInfo.Controls.Add(Me.TermUCFrom)
        Me.tabPageInfo.Controls.Add(Me.GroupBox1)
        Me.tabPageInfo.Controls.Add(Me.txtTitle)
        Me.tabPageInfo.Controls.Add(Me.lb_email)
        Me.tabPageInfo.Controls.Add(Me.lblTitle)
        Me.tabPageInfo.Controls.Add(Me.lb_subject)
        Me.tabPageInfo.Controls.Add(Me.TermUCBody)
        Me.tabPageInfo.Controls.Add(Me.lb_body)
        Me.tabPageInfo.Controls.Add(Me.TermUCSubject)
        Me.tabPageInfo.Controls.Add(Me.lb_includeitem)
        Me.tabPageInfo.Controls.Add(Me.TermUCTo)
        Me.tabPageInfo.Controls.Add(Me.lv_IncludedItems)
        resources.ApplyResources(Me.tabPageInfo, "tabPageInfo")
        Me.tabPageInfo.Name = "tabPageInfo"
        Me.tabPageInfo.UseVisualStyleBackColor = True
        '
        'lb_from
        '
        resources.ApplyResources(Me.lb_from, "lb_from")
        Me.lb_from.Name = "lb_from"
        '
        'TermUCFrom
        '
        Me.TermUCFrom.Context = Nothing
        Me.TermUCFrom.Debugging = False
        resources.ApplyResources(Me.TermUCFrom, "TermUCFrom")
        Me.TermUCFrom.Name = "TermUCFrom"
        Me.TermUCFrom.Term = Nothing
        '
        'tabPageAttachDoc
        '
        Me.tabPageAttachDoc.Controls.Add(Me.Label1)
        Me.tabPageAttachDoc.Controls.Add(Me.cbRoutedDoc)
        Me.tabPageAttachDoc.Controls.Add(Me.cboDocument)
        Me.tabPageAttachDoc.Controls.Add(Me.Label3)
        Me.tabPageAttachDoc.Controls.Add(Me.divTermUC)
        Me.tabPageAttachDoc.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.tabPageAttachDoc, "tabPageAttachDoc")
        Me.tabPageAttachDoc.Name = "tabPageAttachDoc"
        Me.tabPageAttachDoc.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbRoutedDoc
        '
        resources.ApplyResources(Me.cbRoutedDoc, "cbRoutedDoc")
        Me.cbRoutedDoc.Name = "cbRoutedDoc"
        Me.cbRoutedDoc.UseVisualStyleBackColor = True
        '
        'cboDocument
        '
        Me.cboDocument.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocument.FormattingEnabled = True
        resources.ApplyResources(Me.cboDocument, "cboDocument")
        Me.cboDocument.Name = "cboDocument"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'divTermUC
        '
        Me.divTermUC.Context = Nothing
        Me.divTermUC.Debugging = False
        resources.ApplyResources(Me.divTermUC, "divTermUC")
        Me.divTermUC.Name = "divTermUC"
        Me.divTermUC.Term = Nothing
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'SendEmailUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabControl)
        Me.Name = "SendEmailUC"
        Me.GroupBox1.ResumeLayout(False)
        Me.tabControl.ResumeLayout(False)
        Me.tabPageInfo.ResumeLayout(False)
        Me.tabPageInfo.PerformLayout()
        Me.tabPageAttachDoc.ResumeLayout(False)
        Me.tabPageAttachDoc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lb_email As Label
    Friend WithEvents lb_subject As Label
    Friend WithEvents lb_body As Label
    Friend WithEvents lb_includeitem As Label
    Friend WithEvents lv_IncludedItems As ListView
    Friend WithEvents TermUCTo As Conditions.TermUC
    Friend WithEvents TermUCSubject As Conditions.TermUC
    Friend WithEvents TermUCBody As Conditions.TermUC
    Friend WithEvents lblTitle As Label
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents tabControl As TabControl
    Friend WithEvents tabPageInfo As TabPage
    Friend WithEvents tabPageAttachDoc As TabPage
    Friend WithEvents divTermUC As Conditions.TermUC
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cbRoutedDoc As CheckBox
    Friend WithEvents cboDocument As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lb_from As Label
    Friend WithEvents TermUCFrom As Conditions.TermUC
End Class
End Namespace
