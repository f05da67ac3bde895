Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Route
    Inherits JalneVan.UI.Forms.BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Route))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabRouteSettings = New System.Windows.Forms.TabPage()
        Me.gBox_ExceptionStep = New System.Windows.Forms.GroupBox()
        Me.lbl_Exception = New System.Windows.Forms.Label()
        Me.cb_exceptionStepUserID = New System.Windows.Forms.ComboBox()
        Me.lbl_ExceptionUser = New System.Windows.Forms.Label()
        Me.chkBusinessDays = New JalneVan.UI.Forms.FBCheckBox()
        Me.RouteHidden = New JalneVan.UI.Forms.FBCheckBox()
        Me.ID = New JalneVan.UI.Forms.FBTextBox()
        Me.RouteName = New JalneVan.UI.Forms.FBTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.tabCustomEmail = New System.Windows.Forms.TabPage()
        Me.CustomEmail1 = New JalneVan.CustomEmail()
        Me.TabControl1.SuspendLayout()
        Me.tabRouteSettings.SuspendLayout()
        Me.gBox_ExceptionStep.SuspendLayout()
        Me.tabCustomEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabRouteSettings)
        Me.TabControl1.Controls.Add(Me.tabCustomEmail)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabRouteSettings
        '
        Me.tabRouteSettings.Controls.Add(Me.gBox_ExceptionStep)
        Me.tabRouteSettings.Controls.Add(Me.chkBusinessDays)
        Me.tabRouteSettings.Controls.Add(Me.RouteHidden)
        Me.tabRouteSettings.Controls.Add(Me.ID)
        Me.tabRouteSettings.Controls.Add(Me.RouteName)
        Me.tabRouteSettings.Controls.Add(Me.Label23)
        Me.tabRouteSettings.Controls.Add(Me.lblProjectName)
        resources.ApplyResources(Me.tabRouteSettings, "tabRouteSettings")
        Me.tabRouteSettings.Name = "tabRouteSettings"
        Me.tabRouteSettings.UseVisualStyleBackColor = True
        '
        'gBox_ExceptionStep
        '
        Me.gBox_ExceptionStep.Controls.Add(Me.lbl_Exception)
        Me.gBox_ExceptionStep.Controls.Add(Me.cb_exceptionStepUserID)
        Me.gBox_ExceptionStep.Controls.Add(Me.lbl_ExceptionUser)
        resources.ApplyResources(Me.gBox_ExceptionStep, "gBox_ExceptionStep")
        Me.gBox_ExceptionStep.Name = "gBox_ExceptionStep"
        Me.gBox_ExceptionStep.TabStop = False
        '
        'lbl_Exception
        '
        resources.ApplyResources(Me.lbl_Exception, "lbl_Exception")
        Me.lbl_Exception.Name = "lbl_Exception"
        '
        'cb_exceptionStepUserID
        '
        Me.cb_exceptionStepUserID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_exceptionStepUserID.FormattingEnabled = True
        resources.ApplyResources(Me.cb_exceptionStepUserID, "cb_exceptionStepUserID")
        Me.cb_exceptionStepUserID.Name = "cb_exceptionStepUserID"
        '
        'lbl_ExceptionUser
        '
        resources.ApplyResources(Me.lbl_ExceptionUser, "lbl_ExceptionUser")
        Me.lbl_ExceptionUser.Name = "lbl_ExceptionUser"
        '
        'chkBusinessDays
        '
        resources.ApplyResources(Me.chkBusinessDays, "chkBusinessDays")
        Me.chkBusinessDays.FBObject = Nothing
        Me.chkBusinessDays.FBProperty = "BusinessDays"
        Me.chkBusinessDays.Name = "chkBusinessDays"
        Me.chkBusinessDays.UseVisualStyleBackColor = True
        '
        'RouteHidden
        '
        resources.ApplyResources(Me.RouteHidden, "RouteHidden")
        Me.RouteHidden.FBObject = Nothing
        Me.RouteHidden.FBProperty = "Hidden"
        Me.RouteHidden.Name = "RouteHidden"
        Me.RouteHidden.UseVisualStyleBackColor = True
        '
        'ID
        '
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "RouteID"
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.TabStop = False
        '
        'RouteName
        '
        Me.RouteName.FBObject = Nothing
        Me.RouteName.FBProperty = "Name"
        resources.ApplyResources(Me.RouteName, "RouteName")
        Me.RouteName.Name = "RouteName"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'lblProjectName
        '
        resources.ApplyResources(Me.lblProjectName, "lblProjectName")
        Me.lblProjectName.Name = "lblProjectName"
        '
        'tabCustomEmail
        '
        Me.tabCustomEmail.Controls.Add(Me.CustomEmail1)
        resources.ApplyResources(Me.tabCustomEmail, "tabCustomEmail")
        Me.tabCustomEmail.Name = "tabCustomEmail"
        Me.tabCustomEmail.UseVisualStyleBackColor = True
        '
        'CustomEmail1
        '
        resources.ApplyResources(Me.CustomEmail1, "CustomEmail1")
        Me.CustomEmail1.Name = "CustomEmail1"
        '
        'Route
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Route"
        Me.TabControl1.ResumeLayout(False)
        Me.tabRouteSettings.ResumeLayout(False)
        Me.tabRouteSettings.PerformLayout()
        Me.gBox_ExceptionStep.ResumeLayout(False)
        Me.gBox_ExceptionStep.PerformLayout()
        Me.tabCustomEmail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabRouteSettings As System.Windows.Forms.TabPage
    Friend WithEvents RouteHidden As FBCheckBox
    Friend WithEvents ID As FBTextBox
    Friend WithEvents RouteName As FBTextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents tabCustomEmail As System.Windows.Forms.TabPage
    Friend WithEvents CustomEmail1 As CustomEmail
    Friend WithEvents chkBusinessDays As FBCheckBox
    Friend WithEvents gBox_ExceptionStep As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Exception As System.Windows.Forms.Label
    Friend WithEvents cb_exceptionStepUserID As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_ExceptionUser As System.Windows.Forms.Label
End Class
End Namespace
