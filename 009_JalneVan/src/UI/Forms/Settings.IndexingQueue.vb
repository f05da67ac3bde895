' Loads and saves the settings window's data, with most of the logic for the indexing queue
' options. InitData binds the form to the business object passed in through m_FBObject, or to a
' new one when none is given. It then fills that object's settings and lists, sets up the menus,
' the licence button and the dongle display, and ends by calling FillIndexingQueue and
' FillActivityAudit. FillIndexingQueue turns the stored settings into radio, user list and check
' box state, and SaveIndexingQueueSettings writes that state back through the same Settings
' collection and syncs it. FBChkConversion_Click toggles the conversion radios, which decides what
' value a later save stores.
#Region " Imports "

Imports System
Imports System.Configuration
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Core.Objects
Imports JalneVan.Business
Imports FBEnumerations = Core.Models.Enums
Imports Core.Extensions
Imports JalneVan.UI.Forms
Imports FBDiagramDesigner

#End Region

Namespace UI.Forms
    Partial Public Class Settings
        Inherits BaseControl

#Region " Controls "

#End Region

#Region " Variables - Private "

        ''' <summary>
        ''' Business object shared by every method here; all settings reads, writes and syncs go
        ''' through its Settings collection.
        ''' </summary>
        Private WithEvents MyControl As JalneVan.Business.Standard

#End Region

#Region "Initialize Window Methods"

        Protected Overrides Sub InitData()

            ' Reusing the passed-in object keeps the form's edits on the caller's instance; a new
            ' Standard is created only when none was given.
            If m_FBObject Is Nothing Then
                MyControl = New JalneVan.Business.Standard
            Else
                MyControl = CType(m_FBObject, JalneVan.Business.Standard)
            End If

            m_CaptionTitle = My.Resources.Settings_String1

            ' A failure in any fill step shows its message and skips the remaining fills in this
            ' block, but the window setup below still runs.
            Try

                If Not MyControl.Settings.Filled Then
                    MyControl.Settings.Fill()
                End If

                FillDocLocation()

                FillStamps()

                FillPlugins()

                If Not MyControl.Users.Filled Then
                    MyControl.Users.Fill()
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' The edit items of all three context menus share one image from the list and the
            ' delete items share another, so reordering ImageList1 changes all six.
            cmDocLoc_Edit.Image = ImageList1.Images(15)
            cmDocLoc_Delete.Image = ImageList1.Images(11)

            cmStamp_Edit.Image = ImageList1.Images(15)
            cmStamp_Delete.Image = ImageList1.Images(11)

            cmPlugin_Edit.Image = ImageList1.Images(15)
            cmPlugin_Delete.Image = ImageList1.Images(11)

            CtlPlugins1.PopulatePluginList()

            'Set global search radio button
            radNoGlobalSearch.Checked = True

            'Scopes group box offsets from defaults from designer
            m_GBSize = gbRetScopes.Size.Height
            m_GBOffset = 70

            Dim sValidationExpiresString As String = String.Empty
            ' The licence level picks the button text. Unlicensed and validated reset the colour
            ' to black and both grace-period states turn it dark red, while the invalid-validation
            ' case only changes the text and keeps whatever colour the button already had.
            Dim LicenseStatus As FBEnumerations.SystemLicenseLevel = MyControl.LicenseLevel(sValidationExpiresString, "")

            If LicenseStatus = FBEnumerations.SystemLicenseLevel.Unlicensed Then
                btnValidateInstallation.ForeColor = Drawing.Color.Black
                btnValidateInstallation.Text = My.Resources.Licensing_String9
            ElseIf LicenseStatus = FBEnumerations.SystemLicenseLevel.LicensedButInvalidValidation Then
                btnValidateInstallation.Text = "Validation Invalid"
            ElseIf LicenseStatus = FBEnumerations.SystemLicenseLevel.LicensedAndValidated Then
                btnValidateInstallation.ForeColor = Drawing.Color.Black
                btnValidateInstallation.Text = My.Resources.Licensing_String8
            ElseIf LicenseStatus = FBEnumerations.SystemLicenseLevel.LicensedAndInValidationGracePeriod Or
                LicenseStatus = FBEnumerations.SystemLicenseLevel.LicensedButValidationGracePeriodExpired Then
                btnValidateInstallation.ForeColor = Drawing.Color.DarkRed
                btnValidateInstallation.Text = MyControl.GetLicenseValidationExpiresString()
            End If

            Try
                ' A detected dongle shows the label and hides both request-code buttons; an error
                ' from the check is shown and setup continues.
                If DongleFunctions.DongleAttached() Then
                    lblDongleDetected.Visible = True
                    btnRequestCode.Visible = False
                    btnRequestCodeClipboard.Visible = False
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' Runs after the block above, so the settings it reads are normally already filled,
            ' though it still checks Filled itself.
            FillIndexingQueue()

            FillActivityAudit()

        End Sub

        Private Sub FillIndexingQueue()

            Dim oSetting As SettingCollection

            ' When settings are not yet filled, they are filled first and the conversion radios are
            ' then set from them.
            If Not MyControl.Settings.Filled Then
                MyControl.Settings.Fill()
            End If
            oSetting = MyControl.Settings
            ' Worked values: 1 checks Original and 2 checks TIFF, any other positive value leaves
            ' both unchecked but enabled, and 0 or below clears and disables both. An empty value
            ' leaves the radios as the designer set them.
            If Not String.IsNullOrEmpty(oSetting.GetPropertyValue("IndexingQueueConversion")) Then
                Dim retMaintainSetting As Integer = Convert.ToInt32(oSetting.GetPropertyValue("IndexingQueueConversion"))
                If retMaintainSetting > 0 Then
                    If retMaintainSetting = 1 Then
                        rbMaintainOriginal.Checked = True
                    Else
                        rbMaintainOriginal.Checked = False
                    End If

                    If retMaintainSetting = 2 Then
                        rbMaintainAsTiff.Checked = True
                    Else
                        rbMaintainAsTiff.Checked = False
                    End If

                    rbMaintainOriginal.Enabled = True
                    rbMaintainAsTiff.Enabled = True
                Else
                    rbMaintainAsTiff.Checked = False
                    rbMaintainOriginal.Checked = False

                    rbMaintainOriginal.Enabled = False
                    rbMaintainAsTiff.Enabled = False
                End If
            End If

            ' A separate collection rather than MyControl.Users, wired to the business object so
            ' the drop-down list has its own copy.
            Dim oUserCollection As New UserCollection

            MyControl.WireCollection(oUserCollection)
            oUserCollection.Fill()

            ' A blank entry with ID 0 lets "no queue user" be chosen; it is sorted in with the
            ' others by DisplayName.
            Dim newUser As New JalneVan.User
            newUser.UserID = 0
            newUser.DisplayName = String.Empty
            oUserCollection.Add(newUser)
            oUserCollection.Sort("DisplayName ASC")

            ' A stored ID with no matching user leaves the list on whichever item the binding
            ' selected.
            Dim retQCUser As Integer = Convert.ToInt32(oSetting.GetPropertyValue("GlobalIndexingQueueUser"))

            FBUsers.DataSource = oUserCollection
            FBUsers.DisplayMember = "DisplayName"
            FBUsers.ValueMember = "UserId"

            ' Scans every item, so if IDs repeat, the last match wins.
            For Each item As Object In FBUsers.Items
                Dim oUser As JalneVan.User = CType(item, JalneVan.User)
                If oUser.UserID = retQCUser Then
                    FBUsers.SelectedItem = item
                    FBUsers.SelectedText = oUser.DisplayName
                End If
            Next

            ' Any nonzero stored value checks the box; saving writes back 1 or 0.
            ckbQualityControl.Checked = Convert.ToInt32(oSetting.GetPropertyValue("SendToQualityControl")) <> 0

        End Sub

        Private Sub SaveIndexingQueueSettings()

            ' Stays 0 when neither radio is checked, which a later load reads as conversion
            ' disabled.
            Dim maintain As Integer = 0

            'Save Original or TIFF setting
            If rbMaintainOriginal.Checked Then
                maintain = 1
            ElseIf rbMaintainAsTiff.Checked Then
                maintain = 2
            End If

            'Save Global Indexing Queue setting
            ' The queue user is stored and synced only when a user is selected, before the other
            ' settings.
            If FBUsers.SelectedItem IsNot Nothing Then
                ' SelectedValue is the bound UserId, so choosing the blank entry stores 0.
                Dim iUser As Integer = Convert.ToInt32(FBUsers.SelectedValue.ToString)
                MyControl.Settings.SetPropertyValue("GlobalIndexingQueueUser", CStr(iUser))
                ' Every setting in the collection, not just the one changed, is marked Internal
                ' before Sync.
                For Each loopSetting As Setting In MyControl.Settings
                    loopSetting.ViewerContext = FBEnumerations.ViewerContextType.Internal
                Next
                MyControl.Settings.Sync()
            End If

            'Save setting to maintain globally
            MyControl.Settings.SetPropertyValue("IndexingQueueConversion", maintain.ToString())
            ' Convert.ToInt32 on a Boolean gives 1 for checked and 0 otherwise.
            MyControl.Settings.SetPropertyValue("SendToQualityControl", CStr(Convert.ToInt32(ckbQualityControl.Checked)))
            For Each loopSetting As Setting In MyControl.Settings
                loopSetting.ViewerContext = FBEnumerations.ViewerContextType.Internal
            Next
            MyControl.Settings.Sync()

        End Sub

        ''' <summary>
        ''' Clearing the check box forces Original on and locks both radios, so a save then stores
        ''' 1, not 0. Checking it only re-enables them and keeps the current choice.
        ''' </summary>
        Private Sub FBChkConversion_Click(sender As Object, e As EventArgs)

            Dim chk As CheckBox = CType(sender, CheckBox)

            If Not chk.Checked Then
                rbMaintainOriginal.Checked = True
                rbMaintainAsTiff.Enabled = False
                rbMaintainOriginal.Enabled = False
            Else
                rbMaintainOriginal.Enabled = True
                rbMaintainAsTiff.Enabled = True
            End If

        End Sub

#End Region

    End Class
End Namespace
