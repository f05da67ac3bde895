Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Archive
    Inherits JalneVan.UI.Forms.BaseControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Archive))
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblArchiveName = New System.Windows.Forms.Label()
        Me.ArchiveName = New JalneVan.UI.Forms.FBTextBox()
        Me.ID = New JalneVan.UI.Forms.FBTextBox()
        Me.OfflineLocation = New JalneVan.UI.Forms.FBTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ArchiveDate = New JalneVan.UI.Forms.FBTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ArchiveUser = New JalneVan.UI.Forms.FBTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OfflineDate = New JalneVan.UI.Forms.FBTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SyncDate = New JalneVan.UI.Forms.FBTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LastUpdate = New JalneVan.UI.Forms.FBTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumDocs = New JalneVan.UI.Forms.FBTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.OfflineUser = New JalneVan.UI.Forms.FBTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label23
        '
        Me.Label23.AccessibleDescription = Nothing
        Me.Label23.AccessibleName = Nothing
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Font = Nothing
        Me.Label23.Name = "Label23"
        '
        'lblArchiveName
        '
        Me.lblArchiveName.AccessibleDescription = Nothing
        Me.lblArchiveName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblArchiveName, "lblArchiveName")
        Me.lblArchiveName.Font = Nothing
        Me.lblArchiveName.Name = "lblArchiveName"
        '
        'ArchiveName
        '
        Me.ArchiveName.AccessibleDescription = Nothing
        Me.ArchiveName.AccessibleName = Nothing
        resources.ApplyResources(Me.ArchiveName, "ArchiveName")
        Me.ArchiveName.BackgroundImage = Nothing
        Me.ArchiveName.FBObject = Nothing
        Me.ArchiveName.FBProperty = "Name"
        Me.ArchiveName.Font = Nothing
        Me.ArchiveName.Name = "ArchiveName"
        '
        'ID
        '
        Me.ID.AccessibleDescription = Nothing
        Me.ID.AccessibleName = Nothing
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.BackgroundImage = Nothing
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "ArchiveID"
        Me.ID.Font = Nothing
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.TabStop = False
        '
        'OfflineLocation
        '
        Me.OfflineLocation.AcceptsReturn = True
        Me.OfflineLocation.AccessibleDescription = Nothing
        Me.OfflineLocation.AccessibleName = Nothing
        resources.ApplyResources(Me.OfflineLocation, "OfflineLocation")
        Me.OfflineLocation.BackgroundImage = Nothing
        Me.OfflineLocation.FBObject = Nothing
        Me.OfflineLocation.FBProperty = "OfflineLocation"
        Me.OfflineLocation.Font = Nothing
        Me.OfflineLocation.Name = "OfflineLocation"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'ArchiveDate
        '
        Me.ArchiveDate.AcceptsReturn = True
        Me.ArchiveDate.AccessibleDescription = Nothing
        Me.ArchiveDate.AccessibleName = Nothing
        resources.ApplyResources(Me.ArchiveDate, "ArchiveDate")
        Me.ArchiveDate.BackgroundImage = Nothing
        Me.ArchiveDate.FBObject = Nothing
        Me.ArchiveDate.FBProperty = "ArchiveDate"
        Me.ArchiveDate.Font = Nothing
        Me.ArchiveDate.Name = "ArchiveDate"
        Me.ArchiveDate.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'ArchiveUser
        '
        Me.ArchiveUser.AcceptsReturn = True
        Me.ArchiveUser.AccessibleDescription = Nothing
        Me.ArchiveUser.AccessibleName = Nothing
        resources.ApplyResources(Me.ArchiveUser, "ArchiveUser")
        Me.ArchiveUser.BackgroundImage = Nothing
        Me.ArchiveUser.FBObject = Nothing
        Me.ArchiveUser.FBProperty = "ArchiveUser"
        Me.ArchiveUser.Font = Nothing
        Me.ArchiveUser.Name = "ArchiveUser"
        Me.ArchiveUser.ReadOnly = True
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'OfflineDate
        '
        Me.OfflineDate.AcceptsReturn = True
        Me.OfflineDate.AccessibleDescription = Nothing
        Me.OfflineDate.AccessibleName = Nothing
        resources.ApplyResources(Me.OfflineDate, "OfflineDate")
        Me.OfflineDate.BackgroundImage = Nothing
        Me.OfflineDate.FBObject = Nothing
        Me.OfflineDate.FBProperty = "OfflineDate"
        Me.OfflineDate.Font = Nothing
        Me.OfflineDate.Name = "OfflineDate"
        Me.OfflineDate.ReadOnly = True
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'SyncDate
        '
        Me.SyncDate.AcceptsReturn = True
        Me.SyncDate.AccessibleDescription = Nothing
        Me.SyncDate.AccessibleName = Nothing
        resources.ApplyResources(Me.SyncDate, "SyncDate")
        Me.SyncDate.BackgroundImage = Nothing
        Me.SyncDate.FBObject = Nothing
        Me.SyncDate.FBProperty = "SyncDate"
        Me.SyncDate.Font = Nothing
        Me.SyncDate.Name = "SyncDate"
        Me.SyncDate.ReadOnly = True
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'LastUpdate
        '
        Me.LastUpdate.AcceptsReturn = True
        Me.LastUpdate.AccessibleDescription = Nothing
        Me.LastUpdate.AccessibleName = Nothing
        resources.ApplyResources(Me.LastUpdate, "LastUpdate")
        Me.LastUpdate.BackgroundImage = Nothing
        Me.LastUpdate.FBObject = Nothing
        Me.LastUpdate.FBProperty = "LastUpdate"
        Me.LastUpdate.Font = Nothing
        Me.LastUpdate.Name = "LastUpdate"
        Me.LastUpdate.ReadOnly = True
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'NumDocs
        '
        Me.NumDocs.AcceptsReturn = True
        Me.NumDocs.AccessibleDescription = Nothing
        Me.NumDocs.AccessibleName = Nothing
        resources.ApplyResources(Me.NumDocs, "NumDocs")
        Me.NumDocs.BackgroundImage = Nothing
        Me.NumDocs.FBObject = Nothing
        Me.NumDocs.FBProperty = "NumDocs"
        Me.NumDocs.Font = Nothing
        Me.NumDocs.Name = "NumDocs"
        Me.NumDocs.ReadOnly = True
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'OfflineUser
        '
        Me.OfflineUser.AcceptsReturn = True
        Me.OfflineUser.AccessibleDescription = Nothing
        Me.OfflineUser.AccessibleName = Nothing
        resources.ApplyResources(Me.OfflineUser, "OfflineUser")
        Me.OfflineUser.BackgroundImage = Nothing
        Me.OfflineUser.FBObject = Nothing
        Me.OfflineUser.FBProperty = "OfflineUser"
        Me.OfflineUser.Font = Nothing
        Me.OfflineUser.Name = "OfflineUser"
        Me.OfflineUser.ReadOnly = True
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'Archive
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.SyncDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LastUpdate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.NumDocs)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.OfflineUser)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.OfflineDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ArchiveUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ArchiveDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.OfflineLocation)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.ArchiveName)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.lblArchiveName)
        Me.Font = Nothing
        Me.Name = "Archive"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblArchiveName As Label
    Friend WithEvents ArchiveName As FBTextBox
    Friend WithEvents ID As FBTextBox
    Friend WithEvents OfflineLocation As FBTextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ArchiveDate As FBTextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ArchiveUser As FBTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents OfflineDate As FBTextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents SyncDate As FBTextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LastUpdate As FBTextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents NumDocs As FBTextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents OfflineUser As FBTextBox
    Friend WithEvents Label8 As Label
End Class
End Namespace
