Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Widget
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Widget))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabWidgetInformation = New System.Windows.Forms.TabPage()
        Me.txtEditURL = New JalneVan.UI.Forms.FBTextBox()
        Me.txtWidgetURL = New JalneVan.UI.Forms.FBTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkActive = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkDefault = New JalneVan.UI.Forms.FBCheckBox()
        Me.chkConfigurable = New JalneVan.UI.Forms.FBCheckBox()
        Me.txtRowNum = New JalneVan.UI.Forms.FBTextBox()
        Me.txtColNum = New JalneVan.UI.Forms.FBTextBox()
        Me.txtWidgetTitle = New JalneVan.UI.Forms.FBTextBox()
        Me.txtWidgetName = New JalneVan.UI.Forms.FBTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabGroupInformation = New System.Windows.Forms.TabPage()
        Me.Rights = New JalneVan.UI.Forms.FBEnumerationCombo()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.FbSelector1 = New JalneVan.UI.Forms.FBEditCollection()
        Me.TabControl1.SuspendLayout()
        Me.TabWidgetInformation.SuspendLayout()
        Me.TabGroupInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabWidgetInformation)
        Me.TabControl1.Controls.Add(Me.TabGroupInformation)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabWidgetInformation
        '
        Me.TabWidgetInformation.Controls.Add(Me.txtEditURL)
        Me.TabWidgetInformation.Controls.Add(Me.txtWidgetURL)
        Me.TabWidgetInformation.Controls.Add(Me.Label6)
        Me.TabWidgetInformation.Controls.Add(Me.Label5)
        Me.TabWidgetInformation.Controls.Add(Me.chkActive)
        Me.TabWidgetInformation.Controls.Add(Me.chkDefault)
        Me.TabWidgetInformation.Controls.Add(Me.chkConfigurable)
        Me.TabWidgetInformation.Controls.Add(Me.txtRowNum)
        Me.TabWidgetInformation.Controls.Add(Me.txtColNum)
        Me.TabWidgetInformation.Controls.Add(Me.txtWidgetTitle)
        Me.TabWidgetInformation.Controls.Add(Me.txtWidgetName)
        Me.TabWidgetInformation.Controls.Add(Me.Label4)
        Me.TabWidgetInformation.Controls.Add(Me.Label3)
        Me.TabWidgetInformation.Controls.Add(Me.Label2)
        Me.TabWidgetInformation.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabWidgetInformation, "TabWidgetInformation")
        Me.TabWidgetInformation.Name = "TabWidgetInformation"
        Me.TabWidgetInformation.UseVisualStyleBackColor = True
        '
        'txtEditURL
        '
        Me.txtEditURL.FBObject = Nothing
        Me.txtEditURL.FBProperty = "EditURL"
        resources.ApplyResources(Me.txtEditURL, "txtEditURL")
        Me.txtEditURL.Name = "txtEditURL"
        '
        'txtWidgetURL
        '
        Me.txtWidgetURL.FBObject = Nothing
        Me.txtWidgetURL.FBProperty = "WidgetURL"
        resources.ApplyResources(Me.txtWidgetURL, "txtWidgetURL")
        Me.txtWidgetURL.Name = "txtWidgetURL"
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
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.FBObject = Nothing
        Me.chkActive.FBProperty = "Active"
        Me.chkActive.Name = "chkActive"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'chkDefault
        '
        resources.ApplyResources(Me.chkDefault, "chkDefault")
        Me.chkDefault.FBObject = Nothing
        Me.chkDefault.FBProperty = "IsDefault"
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.UseVisualStyleBackColor = True
        '
        'chkConfigurable
        '
        resources.ApplyResources(Me.chkConfigurable, "chkConfigurable")
        Me.chkConfigurable.FBObject = Nothing
        Me.chkConfigurable.FBProperty = "Editable"
        Me.chkConfigurable.Name = "chkConfigurable"
        Me.chkConfigurable.UseVisualStyleBackColor = True
        '
        'txtRowNum
        '
        Me.txtRowNum.FBObject = Nothing
        Me.txtRowNum.FBProperty = "RowNumber"
        resources.ApplyResources(Me.txtRowNum, "txtRowNum")
        Me.txtRowNum.Name = "txtRowNum"
        '
        'txtColNum
        '
        Me.txtColNum.FBObject = Nothing
        Me.txtColNum.FBProperty = "ColumnNumber"
        resources.ApplyResources(Me.txtColNum, "txtColNum")
        Me.txtColNum.Name = "txtColNum"
        '
        'txtWidgetTitle
        '
        Me.txtWidgetTitle.FBObject = Nothing
        Me.txtWidgetTitle.FBProperty = "Title"
        resources.ApplyResources(Me.txtWidgetTitle, "txtWidgetTitle")
        Me.txtWidgetTitle.Name = "txtWidgetTitle"
        '
        'txtWidgetName
        '
        Me.txtWidgetName.FBObject = Nothing
        Me.txtWidgetName.FBProperty = "Name"
        resources.ApplyResources(Me.txtWidgetName, "txtWidgetName")
        Me.txtWidgetName.Name = "txtWidgetName"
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
        'TabGroupInformation
        '
        Me.TabGroupInformation.Controls.Add(Me.Rights)
        Me.TabGroupInformation.Controls.Add(Me.Label7)
        Me.TabGroupInformation.Controls.Add(Me.lblGroups)
        Me.TabGroupInformation.Controls.Add(Me.FbSelector1)
        resources.ApplyResources(Me.TabGroupInformation, "TabGroupInformation")
        Me.TabGroupInformation.Name = "TabGroupInformation"
        Me.TabGroupInformation.UseVisualStyleBackColor = True
        '
        'Rights
        '
        Me.Rights.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Rights.FBEnumeration = "WidgetRightsSelectable"
        Me.Rights.FBObject = Nothing
        Me.Rights.FBProperty = "Rights"
        Me.Rights.FormattingEnabled = True
        resources.ApplyResources(Me.Rights, "Rights")
        Me.Rights.Name = "Rights"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'lblGroups
        '
        resources.ApplyResources(Me.lblGroups, "lblGroups")
        Me.lblGroups.Name = "lblGroups"
        '
        'FbSelector1
        '
        Me.FbSelector1.FBObject = Nothing
        Me.FbSelector1.FBParent = Nothing
        Me.FbSelector1.FBProperty = "Groups"
        Me.FbSelector1.FBSource = "Business.Groups"
        resources.ApplyResources(Me.FbSelector1, "FbSelector1")
        Me.FbSelector1.Name = "FbSelector1"
        Me.FbSelector1.TempCol = Nothing
        '
        'Widget
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Widget"
        Me.TabControl1.ResumeLayout(False)
        Me.TabWidgetInformation.ResumeLayout(False)
        Me.TabWidgetInformation.PerformLayout()
        Me.TabGroupInformation.ResumeLayout(False)
        Me.TabGroupInformation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabWidgetInformation As System.Windows.Forms.TabPage
    Friend WithEvents chkActive As FBCheckBox
    Friend WithEvents chkDefault As FBCheckBox
    Friend WithEvents chkConfigurable As FBCheckBox
    Friend WithEvents txtRowNum As FBTextBox
    Friend WithEvents txtColNum As FBTextBox
    Friend WithEvents txtWidgetTitle As FBTextBox
    Friend WithEvents txtWidgetName As FBTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEditURL As FBTextBox
    Friend WithEvents txtWidgetURL As FBTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabGroupInformation As System.Windows.Forms.TabPage
    Friend WithEvents lblGroups As System.Windows.Forms.Label
    Friend WithEvents FbSelector1 As FBEditCollection
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Rights As FBEnumerationCombo
End Class
End Namespace
