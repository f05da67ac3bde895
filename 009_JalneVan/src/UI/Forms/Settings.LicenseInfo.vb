' Shows the installed license's details as a grouped two-column list. FillLicenseInfo clears
' lsvLicense and then adds one row per property read from MyControl, each through AddTolsvLicense.
' Rows fall into installation, license and concurrent-use groups, and limits of -1 are shown with
' the resource text Settings_String5 instead of a number.
Imports JalneVan.Business

Namespace UI.Forms
Partial Public Class Settings
    Inherits BaseControl

    Private Sub FillLicenseInfo()

        ' Clearing first keeps repeated calls from duplicating rows.
        lsvLicense.Items.Clear()

        AddTolsvLicense("Installed By", "InstallationGroup", MyControl.LicenseInstalledBy)
        AddTolsvLicense("Company Name", "InstallationGroup", MyControl.LicenseCompanyName)

        ' -1 marks this limit; any other value, such as 25, is shown as its digits "25".
        If MyControl.LicenseMaxDocuments = -1 Then
            AddTolsvLicense("License Count", "LicenseGroup", My.Resources.Settings_String5)
        Else
            AddTolsvLicense("License Count", "LicenseGroup", CStr(Me.MyControl.LicenseMaxDocuments))
        End If

        If MyControl.LicenseMaxProjects = -1 Then
            AddTolsvLicense("Max Projects", "LicenseGroup", My.Resources.Settings_String5)
        Else
            AddTolsvLicense("Max Projects", "LicenseGroup", CStr(Me.MyControl.LicenseMaxProjects))
        End If

        AddTolsvLicense("Enterprise", "LicenseGroup", CStr(MyControl.LicenseAutomation))
        AddTolsvLicense("Workflow", "LicenseGroup", CStr(MyControl.LicenseWorkFlow))
        AddTolsvLicense("Forms", "LicenseGroup", CStr(MyControl.LicenseEForms))
        AddTolsvLicense("Records Management", "LicenseGroup", CStr(MyControl.LicenseRecordsManagement))

        ' Unlike the limits above, 0 here is treated the same as -1, so both show
        ' Settings_String5.
        If MyControl.ConcurrentLicenseUsers = -1 Or MyControl.ConcurrentLicenseUsers = 0 Then
            AddTolsvLicense("Users", "ConcurrentGroup", My.Resources.Settings_String5)
        Else
            AddTolsvLicense("Users", "ConcurrentGroup", CStr(MyControl.ConcurrentLicenseUsers))
        End If
        AddTolsvLicense("Machine Name", "ConcurrentGroup", MyControl.ConcurrentLicenseMachineName)
        AddTolsvLicense("Install Location", "ConcurrentGroup", MyControl.ConcurrentLicenseInstallLocation)

    End Sub

    Private Sub AddTolsvLicense(ByVal Prop As String, ByVal Grp As String, ByVal Val As String)

        Dim MyItem As New ListViewItem(Prop)
        ' Grp is a group key, so it must match a group already defined on lsvLicense.
        MyItem.Group = lsvLicense.Groups(Grp)
        ' The value becomes the second column, beside Prop in the first.
        MyItem.SubItems.Add(Val)
        lsvLicense.Items.Add(MyItem)

    End Sub

End Class
End Namespace
