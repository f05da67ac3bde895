<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlGeneral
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlGeneral))
        Me.chkCheckQueuePrompt = New System.Windows.Forms.CheckBox()
        Me.chkZoomBar = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDownloadTimeout = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkConvertCOLDToTIFF = New System.Windows.Forms.CheckBox()
        Me.chkSavePrompt = New System.Windows.Forms.CheckBox()
        Me.txtDownloadThreshold = New System.Windows.Forms.TextBox()
        Me.chkRemember = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.chkShowViewerGuide = New System.Windows.Forms.CheckBox()
        Me.lnkSupport = New System.Windows.Forms.LinkLabel()
        Me.chkDisableConfirmationPrompt = New System.Windows.Forms.CheckBox()
        Me.chkDisableViewerTabToolTips = New System.Windows.Forms.CheckBox()
        Me.lblConnectedServer = New System.Windows.Forms.Label()
        Me.chkEnableViewerLogging = New System.Windows.Forms.CheckBox()
        Me.tbLogFilePath = New System.Windows.Forms.TextBox()
        Me.lblLogFilePath = New System.Windows.Forms.Label()
        Me.ofdLogFilePath = New System.Windows.Forms.OpenFileDialog()
        Me.btnBrowseLogFilePath = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkCheckQueuePrompt
        '
        resources.ApplyResources(Me.chkCheckQueuePrompt, "chkCheckQueuePrompt")
        Me.chkCheckQueuePrompt.Name = "chkCheckQueuePrompt"
        Me.chkCheckQueuePrompt.UseVisualStyleBackColor = True
        '
        'chkZoomBar
        '
        resources.ApplyResources(Me.chkZoomBar, "chkZoomBar")
        Me.chkZoomBar.Name = "chkZoomBar"
        Me.chkZoomBar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDownloadTimeout
        '
        resources.ApplyResources(Me.txtDownloadTimeout, "txtDownloadTimeout")
        Me.txtDownloadTimeout.Name = "txtDownloadTimeout"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkConvertCOLDToTIFF
        '
        resources.ApplyResources(Me.chkConvertCOLDToTIFF, "chkConvertCOLDToTIFF")
        Me.chkConvertCOLDToTIFF.Name = "chkConvertCOLDToTIFF"
        Me.chkConvertCOLDToTIFF.UseVisualStyleBackColor = True
        '
        'chkSavePrompt
        '
        resources.ApplyResources(Me.chkSavePrompt, "chkSavePrompt")
        Me.chkSavePrompt.Name = "chkSavePrompt"
        Me.chkSavePrompt.UseVisualStyleBackColor = True
        '
        'txtDownloadThreshold
        '
        resources.ApplyResources(Me.txtDownloadThreshold, "txtDownloadThreshold")
        Me.txtDownloadThreshold.Name = "txtDownloadThreshold"
        '
        'chkRemember
        '
        resources.ApplyResources(Me.chkRemember, "chkRemember")
        Me.chkRemember.Name = "chkRemember"
        Me.chkRemember.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'chkShowViewerGuide
        '
        resources.ApplyResources(Me.chkShowViewerGuide, "chkShowViewerGuide")
        Me.chkShowViewerGuide.Name = "chkShowViewerGuide"
        Me.chkShowViewerGuide.UseVisualStyleBackColor = True
        '
        'lnkSupport
        '
        resources.ApplyResources(Me.lnkSupport, "lnkSupport")
        Me.lnkSupport.Name = "lnkSupport"
        Me.lnkSupport.TabStop = True
        '
        'chkDisableConfirmationPrompt
        '
        resources.ApplyResources(Me.chkDisableConfirmationPrompt, "chkDisableConfirmationPrompt")
        Me.chkDisableConfirmationPrompt.Name = "chkDisableConfirmationPrompt"
        Me.chkDisableConfirmationPrompt.UseVisualStyleBackColor = True
        '
        'chkDisableViewerTabToolTips
        '
        resources.ApplyResources(Me.chkDisableViewerTabToolTips, "chkDisableViewerTabToolTips")
        Me.chkDisableViewerTabToolTips.Name = "chkDisableViewerTabToolTips"
        Me.chkDisableViewerTabToolTips.UseVisualStyleBackColor = True
        '
        'lblConnectedServer
        '
        resources.ApplyResources(Me.lblConnectedServer, "lblConnectedServer")
        Me.lblConnectedServer.Name = "lblConnectedServer"
        '
        'chkEnableViewerLogging
        '
        resources.ApplyResources(Me.chkEnableViewerLogging, "chkEnableViewerLogging")
        Me.chkEnableViewerLogging.Name = "chkEnableViewerLogging"
        Me.chkEnableViewerLogging.UseVisualStyleBackColor = True
        '
        'tbLogFilePath
        '
        resources.ApplyResources(Me.tbLogFilePath, "tbLogFilePath")
        Me.tbLogFilePath.Name = "tbLogFilePath"
        '
        'lblLogFilePath
        '
        resources.ApplyResources(Me.lblLogFilePath, "lblLogFilePath")
        Me.lblLogFilePath.Name = "lblLogFilePath"
        '
        'ofdLogFilePath
        '
        Me.ofdLogFilePath.DefaultExt = "txt"
        resources.ApplyResources(Me.ofdLogFilePath, "ofdLogFilePath")
        '
        'btnBrowseLogFilePath
        '
        resources.ApplyResources(Me.btnBrowseLogFilePath, "btnBrowseLogFilePath")
        Me.btnBrowseLogFilePath.Name = "btnBrowseLogFilePath"
        Me.btnBrowseLogFilePath.UseVisualStyleBackColor = True
        '
        'ctlGeneral
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnBrowseLogFilePath)
        Me.Controls.Add(Me.lblLogFilePath)
        Me.Controls.Add(Me.tbLogFilePath)
        Me.Controls.Add(Me.chkEnableViewerLogging)
        Me.Controls.Add(Me.lblConnectedServer)
        Me.Controls.Add(Me.chkDisableViewerTabToolTips)
        Me.Controls.Add(Me.chkDisableConfirmationPrompt)
        Me.Controls.Add(Me.lnkSupport)
        Me.Controls.Add(Me.chkShowViewerGuide)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.chkRemember)
        Me.Controls.Add(Me.chkCheckQueuePrompt)
        Me.Controls.Add(Me.chkZoomBar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDownloadTimeout)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkConvertCOLDToTIFF)
        Me.Controls.Add(Me.chkSavePrompt)
        Me.Controls.Add(Me.txtDownloadThreshold)
        Me.Name = "ctlGeneral"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkCheckQueuePrompt As System.Windows.Forms.CheckBox
    Friend WithEvents chkZoomBar As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDownloadTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkConvertCOLDToTIFF As System.Windows.Forms.CheckBox
    Friend WithEvents chkSavePrompt As System.Windows.Forms.CheckBox
    Friend WithEvents txtDownloadThreshold As System.Windows.Forms.TextBox
    Friend WithEvents chkRemember As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkShowViewerGuide As System.Windows.Forms.CheckBox
    Friend WithEvents lnkSupport As LinkLabel
    Friend WithEvents chkDisableConfirmationPrompt As CheckBox
    Friend WithEvents chkDisableViewerTabToolTips As CheckBox
    Friend WithEvents lblConnectedServer As Label
    Friend WithEvents chkEnableViewerLogging As System.Windows.Forms.CheckBox
    Friend WithEvents tbLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblLogFilePath As System.Windows.Forms.Label
    Friend WithEvents ofdLogFilePath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowseLogFilePath As Button
End Class
