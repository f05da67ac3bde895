Namespace Actions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StampUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StampUC))
        Me.chkBurnIn = New System.Windows.Forms.CheckBox()
        Me.grpMisc = New System.Windows.Forms.GroupBox()
        Me.chkSaveRev = New System.Windows.Forms.CheckBox()
        Me.grpStampSelection = New System.Windows.Forms.Panel()
        Me.gbUserStamp = New System.Windows.Forms.GroupBox()
        Me.lblStampUser = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.cmbUserStampName = New System.Windows.Forms.ComboBox()
        Me.cmbUser = New System.Windows.Forms.ComboBox()
        Me.gbGlobalStamp = New System.Windows.Forms.GroupBox()
        Me.cmbGlobalStampName = New System.Windows.Forms.ComboBox()
        Me.lblStampNameGlobal = New System.Windows.Forms.Label()
        Me.gbWorkflowUserStamp = New System.Windows.Forms.GroupBox()
        Me.lblWFStampNote = New System.Windows.Forms.Label()
        Me.txtWFUserStampName = New System.Windows.Forms.TextBox()
        Me.lblStampNameWFUser = New System.Windows.Forms.Label()
        Me.rdbPageNum = New System.Windows.Forms.RadioButton()
        Me.rdbAllPage = New System.Windows.Forms.RadioButton()
        Me.gbSizePosition = New System.Windows.Forms.GroupBox()
        Me.lblDesignerNote1 = New System.Windows.Forms.Label()
        Me.lblDesignerNote2 = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.btnDesign = New System.Windows.Forms.Button()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.txtYCoordinate = New System.Windows.Forms.TextBox()
        Me.txtXCoordinate = New System.Windows.Forms.TextBox()
        Me.lblYCord = New System.Windows.Forms.Label()
        Me.lblXCord = New System.Windows.Forms.Label()
        Me.lblCoordinates = New System.Windows.Forms.Label()
        Me.lblStampText = New System.Windows.Forms.Label()
        Me.lblStampType = New System.Windows.Forms.Label()
        Me.cmbStampType = New System.Windows.Forms.ComboBox()
        Me.lblPlaceStamp = New System.Windows.Forms.Label()
        Me.grpPagesToStamp = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabOptions = New System.Windows.Forms.TabPage()
        Me.tabSettings = New System.Windows.Forms.TabPage()
        Me.grpTextStamping = New System.Windows.Forms.GroupBox()
        Me.lblStampTextInstruction = New System.Windows.Forms.Label()
        Me.stampTextTermUC = New JalneVan.Conditions.TermUC()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.grpMisc.SuspendLayout()
        Me.grpStampSelection.SuspendLayout()
        Me.gbUserStamp.SuspendLayout()
        Me.gbGlobalStamp.SuspendLayout()
        Me.gbWorkflowUserStamp.SuspendLayout()
        Me.gbSizePosition.SuspendLayout()
        Me.grpPagesToStamp.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.grpTextStamping.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkBurnIn
        '
        resources.ApplyResources(Me.chkBurnIn, "chkBurnIn")
        Me.chkBurnIn.Name = "chkBurnIn"
        Me.chkBurnIn.UseVisualStyleBackColor = True
        '
        'grpMisc
        '
        Me.grpMisc.Controls.Add(Me.chkSaveRev)
        Me.grpMisc.Controls.Add(Me.chkBurnIn)
        resources.ApplyResources(Me.grpMisc, "grpMisc")
        Me.grpMisc.Name = "grpMisc"
        Me.grpMisc.TabStop = False
        '
        'chkSaveRev
        '
        resources.ApplyResources(Me.chkSaveRev, "chkSaveRev")
        Me.chkSaveRev.Checked = True
        Me.chkSaveRev.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSaveRev.Name = "chkSaveRev"
        Me.chkSaveRev.UseVisualStyleBackColor = True
        '
        'grpStampSelection
        '
        Me.grpStampSelection.Controls.Add(Me.gbUserStamp)
        Me.grpStampSelection.Controls.Add(Me.gbGlobalStamp)
        Me.grpStampSelection.Controls.Add(Me.gbWorkflowUserStamp)
        resources.ApplyResources(Me.grpStampSelection, "grpStampSelection")
        Me.grpStampSelection.Name = "grpStampSelection"
        '
        'gbUserStamp
        '
        Me.gbUserStamp.Controls.Add(Me.lblStampUser)
        Me.gbUserStamp.Controls.Add(Me.lblUser)
        Me.gbUserStamp.Controls.Add(Me.cmbUserStampName)
        Me.gbUserStamp.Controls.Add(Me.cmbUser)
        resources.ApplyResources(Me.gbUserStamp, "gbUserStamp")
        Me.gbUserStamp.Name = "gbUserStamp"
        Me.gbUserStamp.TabStop = False
        '
        'lblStampUser
        '
        resources.ApplyResources(Me.lblStampUser, "lblStampUser")
        Me.lblStampUser.Name = "lblStampUser"
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'cmbUserStampName
        '
        Me.cmbUserStampName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUserStampName.FormattingEnabled = True
        resources.ApplyResources(Me.cmbUserStampName, "cmbUserStampName")
        Me.cmbUserStampName.Name = "cmbUserStampName"
        '
        'cmbUser
        '
        Me.cmbUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUser.FormattingEnabled = True
        resources.ApplyResources(Me.cmbUser, "cmbUser")
        Me.cmbUser.Name = "cmbUser"
        '
        'gbGlobalStamp
        '
        Me.gbGlobalStamp.Controls.Add(Me.cmbGlobalStampName)
        Me.gbGlobalStamp.Controls.Add(Me.lblStampNameGlobal)
        resources.ApplyResources(Me.gbGlobalStamp, "gbGlobalStamp")
        Me.gbGlobalStamp.Name = "gbGlobalStamp"
        Me.gbGlobalStamp.TabStop = False
        '
        'cmbGlobalStampName
        '
        Me.cmbGlobalStampName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGlobalStampName.FormattingEnabled = True
        resources.ApplyResources(Me.cmbGlobalStampName, "cmbGlobalStampName")
        Me.cmbGlobalStampName.Name = "cmbGlobalStampName"
        '
        'lblStampNameGlobal
        '
        resources.ApplyResources(Me.lblStampNameGlobal, "lblStampNameGlobal")
        Me.lblStampNameGlobal.Name = "lblStampNameGlobal"
        '
        'gbWorkflowUserStamp
        '
        Me.gbWorkflowUserStamp.Controls.Add(Me.lblWFStampNote)
        Me.gbWorkflowUserStamp.Controls.Add(Me.txtWFUserStampName)
        Me.gbWorkflowUserStamp.Controls.Add(Me.lblStampNameWFUser)
        resources.ApplyResources(Me.gbWorkflowUserStamp, "gbWorkflowUserStamp")
        Me.gbWorkflowUserStamp.Name = "gbWorkflowUserStamp"
        Me.gbWorkflowUserStamp.TabStop = False
        '
        'lblWFStampNote
        '
        resources.ApplyResources(Me.lblWFStampNote, "lblWFStampNote")
        Me.lblWFStampNote.Name = "lblWFStampNote"
        '
        'txtWFUserStampName
        '
        resources.ApplyResources(Me.txtWFUserStampName, "txtWFUserStampName")
        Me.txtWFUserStampName.Name = "txtWFUserStampName"
        '
        'lblStampNameWFUser
        '
        resources.ApplyResources(Me.lblStampNameWFUser, "lblStampNameWFUser")
        Me.lblStampNameWFUser.Name = "lblStampNameWFUser"
        '
        'rdbPageNum
        '
        resources.ApplyResources(Me.rdbPageNum, "rdbPageNum")
        Me.rdbPageNum.Name = "rdbPageNum"
        Me.rdbPageNum.TabStop = True
        Me.rdbPageNum.UseVisualStyleBackColor = True
        '
        'rdbAllPage
        '
        resources.ApplyResources(Me.rdbAllPage, "rdbAllPage")
        Me.rdbAllPage.Name = "rdbAllPage"
        Me.rdbAllPage.TabStop = True
        Me.rdbAllPage.UseVisualStyleBackColor = True
        '
        'gbSizePosition
        '
        Me.gbSizePosition.Controls.Add(Me.lblDesignerNote1)
        Me.gbSizePosition.Controls.Add(Me.lblDesignerNote2)
        Me.gbSizePosition.Controls.Add(Me.lblSize)
        Me.gbSizePosition.Controls.Add(Me.btnDesign)
        Me.gbSizePosition.Controls.Add(Me.txtLength)
        Me.gbSizePosition.Controls.Add(Me.lblLength)
        Me.gbSizePosition.Controls.Add(Me.txtWidth)
        Me.gbSizePosition.Controls.Add(Me.lblWidth)
        Me.gbSizePosition.Controls.Add(Me.txtYCoordinate)
        Me.gbSizePosition.Controls.Add(Me.txtXCoordinate)
        Me.gbSizePosition.Controls.Add(Me.lblYCord)
        Me.gbSizePosition.Controls.Add(Me.lblXCord)
        Me.gbSizePosition.Controls.Add(Me.lblCoordinates)
        resources.ApplyResources(Me.gbSizePosition, "gbSizePosition")
        Me.gbSizePosition.Name = "gbSizePosition"
        Me.gbSizePosition.TabStop = False
        '
        'lblDesignerNote1
        '
        resources.ApplyResources(Me.lblDesignerNote1, "lblDesignerNote1")
        Me.lblDesignerNote1.Name = "lblDesignerNote1"
        '
        'lblDesignerNote2
        '
        resources.ApplyResources(Me.lblDesignerNote2, "lblDesignerNote2")
        Me.lblDesignerNote2.Name = "lblDesignerNote2"
        '
        'lblSize
        '
        resources.ApplyResources(Me.lblSize, "lblSize")
        Me.lblSize.Name = "lblSize"
        '
        'btnDesign
        '
        resources.ApplyResources(Me.btnDesign, "btnDesign")
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.UseVisualStyleBackColor = True
        '
        'txtLength
        '
        resources.ApplyResources(Me.txtLength, "txtLength")
        Me.txtLength.Name = "txtLength"
        '
        'lblLength
        '
        resources.ApplyResources(Me.lblLength, "lblLength")
        Me.lblLength.Name = "lblLength"
        '
        'txtWidth
        '
        resources.ApplyResources(Me.txtWidth, "txtWidth")
        Me.txtWidth.Name = "txtWidth"
        '
        'lblWidth
        '
        resources.ApplyResources(Me.lblWidth, "lblWidth")
        Me.lblWidth.Name = "lblWidth"
        '
        'txtYCoordinate
        '
        resources.ApplyResources(Me.txtYCoordinate, "txtYCoordinate")
        Me.txtYCoordinate.Name = "txtYCoordinate"
        '
        'txtXCoordinate
        '
        resources.ApplyResources(Me.txtXCoordinate, "txtXCoordinate")
        Me.txtXCoordinate.Name = "txtXCoordinate"
        '
        'lblYCord
        '
        resources.ApplyResources(Me.lblYCord, "lblYCord")
        Me.lblYCord.Name = "lblYCord"
        '
        'lblXCord
        '
        resources.ApplyResources(Me.lblXCord, "lblXCord")
        Me.lblXCord.Name = "lblXCord"
        '
        'lblCoordinates
        '
        resources.ApplyResources(Me.lblCoordinates, "lblCoordinates")
        Me.lblCoordinates.Name = "lblCoordinates"
        '
        'lblStampText
        '
        resources.ApplyResources(Me.lblStampText, "lblStampText")
        Me.lblStampText.Name = "lblStampText"
        '
        'lblStampType
        '
        resources.ApplyResources(Me.lblStampType, "lblStampType")
        Me.lblStampType.Name = "lblStampType"
        '
        'cmbStampType
        '
        Me.cmbStampType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStampType.FormattingEnabled = True
        resources.ApplyResources(Me.cmbStampType, "cmbStampType")
        Me.cmbStampType.Name = "cmbStampType"
        '
        'lblPlaceStamp
        '
        resources.ApplyResources(Me.lblPlaceStamp, "lblPlaceStamp")
        Me.lblPlaceStamp.Name = "lblPlaceStamp"
        '
        'grpPagesToStamp
        '
        Me.grpPagesToStamp.Controls.Add(Me.rdbPageNum)
        Me.grpPagesToStamp.Controls.Add(Me.rdbAllPage)
        resources.ApplyResources(Me.grpPagesToStamp, "grpPagesToStamp")
        Me.grpPagesToStamp.Name = "grpPagesToStamp"
        Me.grpPagesToStamp.TabStop = False
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.tabOptions)
        Me.TabControl1.Controls.Add(Me.tabSettings)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.grpStampSelection)
        Me.tabOptions.Controls.Add(Me.grpMisc)
        Me.tabOptions.Controls.Add(Me.grpPagesToStamp)
        Me.tabOptions.Controls.Add(Me.cmbStampType)
        Me.tabOptions.Controls.Add(Me.lblStampType)
        resources.ApplyResources(Me.tabOptions, "tabOptions")
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.UseVisualStyleBackColor = True
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.grpTextStamping)
        Me.tabSettings.Controls.Add(Me.gbSizePosition)
        resources.ApplyResources(Me.tabSettings, "tabSettings")
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.UseVisualStyleBackColor = True
        '
        'grpTextStamping
        '
        Me.grpTextStamping.Controls.Add(Me.lblStampTextInstruction)
        Me.grpTextStamping.Controls.Add(Me.lblStampText)
        Me.grpTextStamping.Controls.Add(Me.stampTextTermUC)
        resources.ApplyResources(Me.grpTextStamping, "grpTextStamping")
        Me.grpTextStamping.Name = "grpTextStamping"
        Me.grpTextStamping.TabStop = False
        '
        'lblStampTextInstruction
        '
        resources.ApplyResources(Me.lblStampTextInstruction, "lblStampTextInstruction")
        Me.lblStampTextInstruction.Name = "lblStampTextInstruction"
        '
        'stampTextTermUC
        '
        Me.stampTextTermUC.Context = Nothing
        Me.stampTextTermUC.Debugging = False
        resources.ApplyResources(Me.stampTextTermUC, "stampTextTermUC")
        Me.stampTextTermUC.Name = "stampTextTermUC"
        Me.stampTextTermUC.Term = Nothing
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'StampUC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblPlaceStamp)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "StampUC"
        Me.grpMisc.ResumeLayout(False)
        Me.grpMisc.PerformLayout()
        Me.grpStampSelection.ResumeLayout(False)
        Me.gbUserStamp.ResumeLayout(False)
        Me.gbUserStamp.PerformLayout()
        Me.gbGlobalStamp.ResumeLayout(False)
        Me.gbGlobalStamp.PerformLayout()
        Me.gbWorkflowUserStamp.ResumeLayout(False)
        Me.gbWorkflowUserStamp.PerformLayout()
        Me.gbSizePosition.ResumeLayout(False)
        Me.gbSizePosition.PerformLayout()
        Me.grpPagesToStamp.ResumeLayout(False)
        Me.grpPagesToStamp.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabOptions.ResumeLayout(False)
        Me.tabOptions.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.grpTextStamping.ResumeLayout(False)
        Me.grpTextStamping.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkBurnIn As System.Windows.Forms.CheckBox
    Public WithEvents grpMisc As System.Windows.Forms.GroupBox
    Public WithEvents chkSaveRev As System.Windows.Forms.CheckBox
    Private WithEvents grpStampSelection As System.Windows.Forms.Panel
    Public WithEvents gbUserStamp As System.Windows.Forms.GroupBox
    Public WithEvents lblStampUser As System.Windows.Forms.Label
    Public WithEvents lblUser As System.Windows.Forms.Label
    Public WithEvents cmbUserStampName As System.Windows.Forms.ComboBox
    Public WithEvents cmbUser As System.Windows.Forms.ComboBox
    Public WithEvents gbGlobalStamp As System.Windows.Forms.GroupBox
    Public WithEvents cmbGlobalStampName As System.Windows.Forms.ComboBox
    Public WithEvents lblStampNameGlobal As System.Windows.Forms.Label
    Public WithEvents gbWorkflowUserStamp As System.Windows.Forms.GroupBox
    Public WithEvents txtWFUserStampName As System.Windows.Forms.TextBox
    Public WithEvents lblStampNameWFUser As System.Windows.Forms.Label
    Public WithEvents rdbPageNum As System.Windows.Forms.RadioButton
    Public WithEvents rdbAllPage As System.Windows.Forms.RadioButton
    Public WithEvents gbSizePosition As System.Windows.Forms.GroupBox
    Public WithEvents txtLength As System.Windows.Forms.TextBox
    Public WithEvents lblLength As System.Windows.Forms.Label
    Public WithEvents txtWidth As System.Windows.Forms.TextBox
    Public WithEvents lblWidth As System.Windows.Forms.Label
    Public WithEvents txtYCoordinate As System.Windows.Forms.TextBox
    Public WithEvents txtXCoordinate As System.Windows.Forms.TextBox
    Public WithEvents lblYCord As System.Windows.Forms.Label
    Public WithEvents lblXCord As System.Windows.Forms.Label
    Public WithEvents lblStampText As System.Windows.Forms.Label
    Public WithEvents lblCoordinates As System.Windows.Forms.Label
    Public WithEvents lblStampType As System.Windows.Forms.Label
    Public WithEvents cmbStampType As System.Windows.Forms.ComboBox
    Public WithEvents lblPlaceStamp As System.Windows.Forms.Label
    Public WithEvents grpPagesToStamp As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabOptions As System.Windows.Forms.TabPage
    Friend WithEvents tabSettings As System.Windows.Forms.TabPage
    Friend WithEvents btnDesign As System.Windows.Forms.Button
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents stampTextTermUC As Conditions.TermUC
    Friend WithEvents lblWFStampNote As Label
    Friend WithEvents grpTextStamping As System.Windows.Forms.GroupBox
    Friend WithEvents lblStampTextInstruction As System.Windows.Forms.Label
    Friend WithEvents lblDesignerNote1 As System.Windows.Forms.Label
    Friend WithEvents lblDesignerNote2 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox

End Class
End Namespace
