Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColdOverlays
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColdOverlays))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabOverLay = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.VerSpacing = New FBTextBox()
        Me.HorSpacing = New FBTextBox()
        Me.PageHeight = New FBTextBox()
        Me.PageWidth = New FBTextBox()
        Me.LinePadding = New FBTextBox()
        Me.TopMargin = New FBTextBox()
        Me.FontSize = New FBCollectionCombo()
        Me.FontName = New FBTextBox()
        Me.PageNumber = New FBCollectionCombo()
        Me.Dividers = New FBCollectionCombo()
        Me.OverlayName = New FBTextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.TabUpLoad = New System.Windows.Forms.TabPage()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.pn1 = New System.Windows.Forms.Panel()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.TabOverLay.SuspendLayout()
        Me.TabUpLoad.SuspendLayout()
        Me.pn1.SuspendLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabOverLay)
        Me.TabControl1.Controls.Add(Me.TabUpLoad)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabOverLay
        '
        resources.ApplyResources(Me.TabOverLay, "TabOverLay")
        Me.TabOverLay.BackColor = System.Drawing.Color.Transparent
        Me.TabOverLay.Controls.Add(Me.Label14)
        Me.TabOverLay.Controls.Add(Me.Label16)
        Me.TabOverLay.Controls.Add(Me.VerSpacing)
        Me.TabOverLay.Controls.Add(Me.HorSpacing)
        Me.TabOverLay.Controls.Add(Me.PageHeight)
        Me.TabOverLay.Controls.Add(Me.PageWidth)
        Me.TabOverLay.Controls.Add(Me.LinePadding)
        Me.TabOverLay.Controls.Add(Me.TopMargin)
        Me.TabOverLay.Controls.Add(Me.FontSize)
        Me.TabOverLay.Controls.Add(Me.FontName)
        Me.TabOverLay.Controls.Add(Me.PageNumber)
        Me.TabOverLay.Controls.Add(Me.Dividers)
        Me.TabOverLay.Controls.Add(Me.OverlayName)
        Me.TabOverLay.Controls.Add(Me.Label17)
        Me.TabOverLay.Controls.Add(Me.Label15)
        Me.TabOverLay.Controls.Add(Me.Label12)
        Me.TabOverLay.Controls.Add(Me.Label13)
        Me.TabOverLay.Controls.Add(Me.Label10)
        Me.TabOverLay.Controls.Add(Me.Label11)
        Me.TabOverLay.Controls.Add(Me.Label9)
        Me.TabOverLay.Controls.Add(Me.Label8)
        Me.TabOverLay.Controls.Add(Me.Label7)
        Me.TabOverLay.Controls.Add(Me.Label6)
        Me.TabOverLay.Controls.Add(Me.Label5)
        Me.TabOverLay.Controls.Add(Me.Label4)
        Me.TabOverLay.Controls.Add(Me.Label3)
        Me.TabOverLay.Controls.Add(Me.Label2)
        Me.TabOverLay.Controls.Add(Me.Label1)
        Me.TabOverLay.Controls.Add(Me.lblName)
        Me.TabOverLay.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.TabOverLay.Name = "TabOverLay"
        Me.TabOverLay.ToolTipText = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.TabOverLay.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label14.Name = "Label14"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label16.Name = "Label16"
        '
        'VerSpacing
        '
        resources.ApplyResources(Me.VerSpacing, "VerSpacing")
        Me.VerSpacing.FBObject = Nothing
        Me.VerSpacing.FBProperty = "Leading"
        Me.VerSpacing.Name = "VerSpacing"
        '
        'HorSpacing
        '
        resources.ApplyResources(Me.HorSpacing, "HorSpacing")
        Me.HorSpacing.FBObject = Nothing
        Me.HorSpacing.FBProperty = "kerning"
        Me.HorSpacing.Name = "HorSpacing"
        '
        'PageHeight
        '
        resources.ApplyResources(Me.PageHeight, "PageHeight")
        Me.PageHeight.FBObject = Nothing
        Me.PageHeight.FBProperty = "PageHeight"
        Me.PageHeight.Name = "PageHeight"
        '
        'PageWidth
        '
        resources.ApplyResources(Me.PageWidth, "PageWidth")
        Me.PageWidth.FBObject = Nothing
        Me.PageWidth.FBProperty = "PageWidth"
        Me.PageWidth.Name = "PageWidth"
        '
        'LinePadding
        '
        resources.ApplyResources(Me.LinePadding, "LinePadding")
        Me.LinePadding.FBObject = Nothing
        Me.LinePadding.FBProperty = "OffsetLeft"
        Me.LinePadding.Name = "LinePadding"
        '
        'TopMargin
        '
        resources.ApplyResources(Me.TopMargin, "TopMargin")
        Me.TopMargin.FBObject = Nothing
        Me.TopMargin.FBProperty = "OffsetTop"
        Me.TopMargin.Name = "TopMargin"
        '
        'FontSize
        '
        resources.ApplyResources(Me.FontSize, "FontSize")
        Me.FontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FontSize.FBCollection = Nothing
        Me.FontSize.FBDisplay = Nothing
        Me.FontSize.FBObject = Nothing
        Me.FontSize.FBProperty = "FontSize"
        Me.FontSize.FBValue = Nothing
        Me.FontSize.FormattingEnabled = True
        Me.FontSize.Items.AddRange(New Object() {resources.GetString("FontSize.Items"), resources.GetString("FontSize.Items1"), resources.GetString("FontSize.Items2"), resources.GetString("FontSize.Items3"), resources.GetString("FontSize.Items4"), resources.GetString("FontSize.Items5"), resources.GetString("FontSize.Items6"), resources.GetString("FontSize.Items7"), resources.GetString("FontSize.Items8"), resources.GetString("FontSize.Items9"), resources.GetString("FontSize.Items10"), resources.GetString("FontSize.Items11"), resources.GetString("FontSize.Items12"), resources.GetString("FontSize.Items13"), resources.GetString("FontSize.Items14"), resources.GetString("FontSize.Items15"), resources.GetString("FontSize.Items16"), resources.GetString("FontSize.Items17"), resources.GetString("FontSize.Items18")})
        Me.FontSize.Name = "FontSize"
        '
        'FontName
        '
        resources.ApplyResources(Me.FontName, "FontName")
        Me.FontName.FBObject = Nothing
        Me.FontName.FBProperty = "FontName"
        Me.FontName.Name = "FontName"
        '
        'PageNumber
        '
        resources.ApplyResources(Me.PageNumber, "PageNumber")
        Me.PageNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PageNumber.FBCollection = Nothing
        Me.PageNumber.FBDisplay = Nothing
        Me.PageNumber.FBObject = Nothing
        Me.PageNumber.FBProperty = "PageNumber"
        Me.PageNumber.FBValue = Nothing
        Me.PageNumber.FormattingEnabled = True
        Me.PageNumber.Items.AddRange(New Object() {resources.GetString("PageNumber.Items"), resources.GetString("PageNumber.Items1"), resources.GetString("PageNumber.Items2"), resources.GetString("PageNumber.Items3"), resources.GetString("PageNumber.Items4"), resources.GetString("PageNumber.Items5"), resources.GetString("PageNumber.Items6"), resources.GetString("PageNumber.Items7"), resources.GetString("PageNumber.Items8"), resources.GetString("PageNumber.Items9")})
        Me.PageNumber.Name = "PageNumber"
        '
        'Dividers
        '
        resources.ApplyResources(Me.Dividers, "Dividers")
        Me.Dividers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Dividers.FBCollection = "Project.Dividers"
        Me.Dividers.FBDisplay = "Name"
        Me.Dividers.FBObject = Nothing
        Me.Dividers.FBProperty = "Divider"
        Me.Dividers.FBValue = "Name"
        Me.Dividers.FormattingEnabled = True
        Me.Dividers.Name = "Dividers"
        '
        'OverlayName
        '
        resources.ApplyResources(Me.OverlayName, "OverlayName")
        Me.OverlayName.FBObject = Nothing
        Me.OverlayName.FBProperty = "Name"
        Me.OverlayName.Name = "OverlayName"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label17.Name = "Label17"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label15.Name = "Label15"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label13.Name = "Label13"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label11.Name = "Label11"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.Label1.Name = "Label1"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.lblName.Name = "lblName"
        '
        'TabUpLoad
        '
        resources.ApplyResources(Me.TabUpLoad, "TabUpLoad")
        Me.TabUpLoad.BackColor = System.Drawing.Color.Transparent
        Me.TabUpLoad.Controls.Add(Me.btnUpload)
        Me.TabUpLoad.Controls.Add(Me.pn1)
        Me.TabUpLoad.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.TabUpLoad.Name = "TabUpLoad"
        Me.TabUpLoad.ToolTipText = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.TabUpLoad.UseVisualStyleBackColor = True
        '
        'btnUpload
        '
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.ImageKey = Global.JalneVan.My.Resources.ErrorMsgs_SQL.String1
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'pn1
        '
        resources.ApplyResources(Me.pn1, "pn1")
        Me.pn1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pn1.Controls.Add(Me.picBox)
        Me.pn1.Name = "pn1"
        '
        'picBox
        '
        resources.ApplyResources(Me.picBox, "picBox")
        Me.picBox.Name = "picBox"
        Me.picBox.TabStop = False
        '
        'ColdOverlays
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ColdOverlays"
        Me.TabControl1.ResumeLayout(False)
        Me.TabOverLay.ResumeLayout(False)
        Me.TabOverLay.PerformLayout()
        Me.TabUpLoad.ResumeLayout(False)
        Me.pn1.ResumeLayout(False)
        Me.pn1.PerformLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabOverLay As System.Windows.Forms.TabPage
    Friend WithEvents OverlayName As FBTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents TabUpLoad As System.Windows.Forms.TabPage
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents pn1 As System.Windows.Forms.Panel
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents PageNumber As FBCollectionCombo
    Friend WithEvents Dividers As FBCollectionCombo
    Friend WithEvents FontName As FBTextBox
    Friend WithEvents VerSpacing As FBTextBox
    Friend WithEvents HorSpacing As FBTextBox
    Friend WithEvents PageHeight As FBTextBox
    Friend WithEvents PageWidth As FBTextBox
    Friend WithEvents LinePadding As FBTextBox
    Friend WithEvents TopMargin As FBTextBox
    Friend WithEvents FontSize As FBCollectionCombo
    Friend WithEvents Label14 As Label
    Friend WithEvents Label16 As Label
End Class
End Namespace
