Namespace Viewers.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StampActionDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StampActionDesigner))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpSettings = New System.Windows.Forms.GroupBox()
        Me.lblDPIWarning = New System.Windows.Forms.Label()
        Me.lblPDFWarning = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.txtYCoordinate = New System.Windows.Forms.TextBox()
        Me.txtXCoordinate = New System.Windows.Forms.TextBox()
        Me.lblYCord = New System.Windows.Forms.Label()
        Me.lblXCord = New System.Windows.Forms.Label()
        Me.lblCoordinates = New System.Windows.Forms.Label()
        Me.btnSelectSample = New System.Windows.Forms.Button()
        Me.btnRedraw = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.pictureSampleDoc = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.picSelectSampleArrow = New System.Windows.Forms.PictureBox()
        Me.picResize = New System.Windows.Forms.PictureBox()
        Me.pictureStamp = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.grpSettings.SuspendLayout()
        CType(Me.pictureSampleDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.picSelectSampleArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picResize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureStamp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.grpSettings)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpSettings
        '
        resources.ApplyResources(Me.grpSettings, "grpSettings")
        Me.grpSettings.Controls.Add(Me.lblDPIWarning)
        Me.grpSettings.Controls.Add(Me.lblPDFWarning)
        Me.grpSettings.Controls.Add(Me.lblSize)
        Me.grpSettings.Controls.Add(Me.txtLength)
        Me.grpSettings.Controls.Add(Me.lblLength)
        Me.grpSettings.Controls.Add(Me.txtWidth)
        Me.grpSettings.Controls.Add(Me.lblWidth)
        Me.grpSettings.Controls.Add(Me.txtYCoordinate)
        Me.grpSettings.Controls.Add(Me.txtXCoordinate)
        Me.grpSettings.Controls.Add(Me.lblYCord)
        Me.grpSettings.Controls.Add(Me.lblXCord)
        Me.grpSettings.Controls.Add(Me.lblCoordinates)
        Me.grpSettings.Controls.Add(Me.btnSelectSample)
        Me.grpSettings.Controls.Add(Me.btnRedraw)
        Me.grpSettings.Name = "grpSettings"
        Me.grpSettings.TabStop = False
        '
        'lblDPIWarning
        '
        resources.ApplyResources(Me.lblDPIWarning, "lblDPIWarning")
        Me.lblDPIWarning.Name = "lblDPIWarning"
        '
        'lblPDFWarning
        '
        resources.ApplyResources(Me.lblPDFWarning, "lblPDFWarning")
        Me.lblPDFWarning.Name = "lblPDFWarning"
        '
        'lblSize
        '
        resources.ApplyResources(Me.lblSize, "lblSize")
        Me.lblSize.Name = "lblSize"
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
        'btnSelectSample
        '
        resources.ApplyResources(Me.btnSelectSample, "btnSelectSample")
        Me.btnSelectSample.Name = "btnSelectSample"
        Me.btnSelectSample.UseVisualStyleBackColor = True
        '
        'btnRedraw
        '
        resources.ApplyResources(Me.btnRedraw, "btnRedraw")
        Me.btnRedraw.Name = "btnRedraw"
        Me.btnRedraw.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'pictureSampleDoc
        '
        Me.pictureSampleDoc.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.pictureSampleDoc, "pictureSampleDoc")
        Me.pictureSampleDoc.Name = "pictureSampleDoc"
        Me.pictureSampleDoc.TabStop = False
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.picSelectSampleArrow)
        Me.Panel2.Controls.Add(Me.picResize)
        Me.Panel2.Controls.Add(Me.pictureStamp)
        Me.Panel2.Controls.Add(Me.pictureSampleDoc)
        Me.Panel2.Name = "Panel2"
        '
        'picSelectSampleArrow
        '
        resources.ApplyResources(Me.picSelectSampleArrow, "picSelectSampleArrow")
        Me.picSelectSampleArrow.Image = Global.JalneVan.My.Resources.Resources.SelectSample
        Me.picSelectSampleArrow.Name = "picSelectSampleArrow"
        Me.picSelectSampleArrow.TabStop = False
        '
        'picResize
        '
        Me.picResize.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        resources.ApplyResources(Me.picResize, "picResize")
        Me.picResize.Name = "picResize"
        Me.picResize.TabStop = False
        '
        'pictureStamp
        '
        Me.pictureStamp.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.pictureStamp, "pictureStamp")
        Me.pictureStamp.Name = "pictureStamp"
        Me.pictureStamp.TabStop = False
        '
        'StampActionDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "StampActionDesigner"
        Me.Panel1.ResumeLayout(False)
        Me.grpSettings.ResumeLayout(False)
        Me.grpSettings.PerformLayout()
        CType(Me.pictureSampleDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picSelectSampleArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picResize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureStamp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnSelectSample As Button
    Friend WithEvents grpSettings As GroupBox
    Friend WithEvents btnRedraw As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblSize As Label
    Public WithEvents txtLength As TextBox
    Public WithEvents lblLength As Label
    Public WithEvents txtWidth As TextBox
    Public WithEvents lblWidth As Label
    Public WithEvents txtYCoordinate As TextBox
    Public WithEvents txtXCoordinate As TextBox
    Public WithEvents lblYCord As Label
    Public WithEvents lblXCord As Label
    Public WithEvents lblCoordinates As Label
    Friend WithEvents pictureSampleDoc As PictureBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents pictureStamp As PictureBox
    Friend WithEvents picResize As PictureBox
    Friend WithEvents picSelectSampleArrow As PictureBox
    Friend WithEvents lblPDFWarning As Label
    Friend WithEvents lblDPIWarning As Label
End Class
End Namespace
