' Manages the lists of document locations, stamps and plugins on the Settings form, along with
' licensing, Active Directory sync and a license-count report. For each list, a Fill method resets
' the matching MyControl collection, re-reads it and rebuilds the ListView, storing each business
' object in its item's Tag. An Edit method hands that object to a modal dialog through FBObject,
' saves it when the dialog returns OK and then refills the list. The license handlers either
' register a dongle license through a web service or apply a typed code, and then write License,
' MaxDocs and MaxFiles into MyControl.Settings and call Sync.
Imports JalneVan.UI.Forms
Imports System.Reflection
Imports JalneVan.Encryption

Imports EvraLin
Imports System.Management
Imports System.Configuration
Imports Aspose.Email.Clients.Exchange.WebService
Imports JalneVan.Extensions
Imports JalneVan.Business.Services

Namespace UI.Forms

Partial Public Class Settings
    Inherits BaseControl

    ''' <summary>
    ''' Keeps the Active Directory group box usable only while its checkbox is ticked, so both flip
    ''' together.
    ''' </summary>
    Private Sub chkActiveDirectory_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkActiveDirectory.CheckedChanged
        Me.grpActiveDirectory.Enabled = Me.chkActiveDirectory.Checked
    End Sub

#Region " Load "

    ''' <summary>
    ''' The radio handlers are attached here, at run time, and each trio of buttons shares one
    ''' handler. When the user moves the selection, both the button being cleared and the one being
    ''' checked raise CheckedChanged, so the shared handler runs twice.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.txtClientName
        ' The selection starts at TextLength, so nothing lies after it and nothing is highlighted;
        ' the caret just sits after the last character.
        Me.txtClientName.Select(Me.txtClientName.TextLength, Me.txtClientName.TextLength)

        AddHandler rbAllProjects_FBDrive.CheckedChanged, AddressOf FBrive_ProjectSelectionChanged
        AddHandler rbNone_FBDrive.CheckedChanged, AddressOf FBrive_ProjectSelectionChanged
        AddHandler rbSelectedProjects_FBDrive.CheckedChanged, AddressOf FBrive_ProjectSelectionChanged

        AddHandler rb_SearchPortal_All.CheckedChanged, AddressOf SearchPortal_ProjectSelectionChanged
        AddHandler rb_SearchPortal_None.CheckedChanged, AddressOf SearchPortal_ProjectSelectionChanged
        AddHandler rb_SearchPortal_Selected.CheckedChanged, AddressOf SearchPortal_ProjectSelectionChanged
    End Sub

#End Region

#Region " DocLocation Handlers "

    ''' <summary>
    ''' Enforces that at least one document location keeps FirstDocID 0. For a new location whose
    ''' FirstDocID comes back non-zero, the other locations are scanned for another zero. If none
    ''' exists, the value is reset and nothing is saved. Otherwise the object is saved and the list
    ''' is re-read; a save error is shown and leaves the list as it was.
    ''' </summary>
    Private Sub EditDocLocation(ByVal o As JalneVan.DocLocation)
        ' Captured before the dialog opens, because the checks after ShowDialog read o again.
        Dim IsNew As Boolean = o.FirstDocID = 0
        Dim d As New DocLocation
        d.FBObject = o

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then

            If IsNew Then

                If Not o.FirstDocID = 0 Then
                    Dim hasFirst_Doc As Boolean = False
                    For Each dd As JalneVan.DocLocation In Me.MyControl.DocLocations
                        ' Excludes o by ID so the record being edited cannot count as the
                        ' remaining zero location.
                        If dd.FirstDocID = 0 And Not dd.ID = o.ID Then
                            hasFirst_Doc = True
                            Exit For
                        End If
                    Next

                    If Not hasFirst_Doc Then
                        ' The rejected value is undone in memory only; Exit Sub skips Save, so the
                        ' stored record is untouched.
                        o.FirstDocID = 0
                        MessageBox.Show("You cannot change the last '0 First Doc ID' location to non-zero", "Cannot Edit", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            End If

            Try
                o.Save()

                Me.FillDocLocation()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

        ' Runs whether the dialog was accepted, cancelled or rejected by the check above.
        Me.ListView1.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' Fill re-reads the shared collection before the rebuild, so the list shows stored state
    ''' rather than unsaved in-memory objects. Inserting at Items.Count appends, which keeps
    ''' collection order.
    ''' </summary>
    Private Sub FillDocLocation()
        Me.ListView1.Items.Clear()
        Me.MyControl.DocLocations.Fill()

        For Each doc As JalneVan.DocLocation In Me.MyControl.DocLocations
            Dim l As New ListViewItem()
            l.Text = doc.FirstDocID
            l.SubItems.Add(doc.DocLoc)
            l.Tag = doc

            Me.ListView1.Items.Insert(Me.ListView1.Items.Count, l)
        Next
    End Sub

    Private Sub cmDocLoc_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmDocLoc_Delete.Click
        DeleteDocLoc()
    End Sub

    Private Sub DeleteDocLoc()
        ' Needs at least one selected item. The Delete button checks the count, and the context
        ' menu only opens while a selection exists.
        If TypeOf Me.ListView1.SelectedItems(0).Tag Is JalneVan.DocLocation Then
            Dim o As JalneVan.DocLocation = Me.ListView1.SelectedItems(0).Tag
            ' Same rule as EditDocLocation: with A (ID 5, FirstDocID 0) and B (ID 7, FirstDocID
            ' 0), deleting A finds B and proceeds; if A were the only zero, the warning shows and
            ' nothing is deleted.
            If o.FirstDocID = 0 Then
                Dim hasFirst_Doc As Boolean = False
                For Each dd As JalneVan.DocLocation In Me.MyControl.DocLocations
                    If dd.FirstDocID = 0 And Not dd.ID = o.ID Then
                        hasFirst_Doc = True
                        Exit For
                    End If
                Next

                If Not hasFirst_Doc Then
                    MessageBox.Show("You cannot delete the last '0 First Doc ID' location", "Cannot Delete", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If

            ' Button2 makes No the default, so pressing Enter does not delete.
            If MessageBox.Show(My.Resources.Settings_String6, My.Resources.Settings_String7, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                o.Delete()
                FillDocLocation()
            End If
        End If

    End Sub

    Private Sub ListView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Opening the menu only with a selection is the precondition the cmDocLoc handlers
            ' rely on when they read SelectedItems(0).
            If Me.ListView1.SelectedItems.Count > 0 Then
                Me.cmDocLoc.Show(Me, e.X, e.Y + 32)
            End If
        End If
    End Sub

    Private Sub cmDocLoc_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmDocLoc_Edit.Click
        Me.EditDocLocation(Me.ListView1.SelectedItems(0).Tag)
    End Sub

    ''' <summary>
    ''' The new location is added to the collection first; its starting FirstDocID is then derived
    ''' from the first document returned under filter DocumentID -1. ds(0) assumes at least one row
    ''' comes back.
    ''' </summary>
    Private Sub btnDocLocAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocLocAdd.Click
        Dim ds As New JalneVan.DocumentCollection
        Dim d As JalneVan.DocLocation = Me.MyControl.DocLocations.AddNew()
        Me.MyControl.WireCollection(ds)
        ds.Filter.DocumentID = -1
        ds.Fill()

        ' The starting FirstDocID is one past that document's ID. For example, if ds(0).DocumentID
        ' is 1200, FirstDocID becomes 1201; if the ID is 0, the sum is 1 and FirstDocID is set to
        ' 0 instead.
        If ds(0).DocumentID + 1 = 1 Then
            d.FirstDocID = 0
        Else
            d.FirstDocID = ds(0).DocumentID + 1
        End If

        Me.EditDocLocation(d)
    End Sub

    Private Sub btnDocLocEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocLocEdit.Click
        If Me.ListView1.SelectedItems.Count > 0 Then
            Me.EditDocLocation(Me.ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Private Sub btnDocLocDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocLocDelete.Click
        If Me.ListView1.SelectedItems.Count > 0 Then
            DeleteDocLoc()
        End If
    End Sub

#End Region

#Region " Stamp Handlers "

    ''' <summary>
    ''' The filter is set on every call, so any filter other code left on the shared Stamps
    ''' collection is overwritten before Fill.
    ''' </summary>
    Private Sub FillStamps()
        Me.lvStamps.Items.Clear()

        Me.MyControl.Stamps.Filter.IncludeGlobal = True
        Me.MyControl.Stamps.Filter.UserID = 0
        Me.MyControl.Stamps.Fill()

        For Each docu As JalneVan.Stamp In Me.MyControl.Stamps
            Dim l As New ListViewItem()
            l.Text = CStr(docu.StampID)
            l.SubItems.Add(docu.Name)
            l.SubItems.Add(docu.DateStamp)
            l.Tag = docu

            Me.lvStamps.Items.Insert(Me.lvStamps.Items.Count, l)
        Next
    End Sub

    Private Sub lvStamps_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvStamps.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Me.lvStamps.SelectedItems.Count > 0 Then
                Me.cmStamp.Show(Me, e.X, e.Y + 32)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same steps as btnStampAdd_Click: create in the shared collection, then edit.
    ''' </summary>
    Private Sub cmStamp_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim o As JalneVan.Stamp = Me.MyControl.Stamps.AddNew()
        Me.EditStamp(o)

    End Sub

    ''' <summary>
    ''' Unlike EditDocLocation, the selection is cleared only when the dialog returns OK. A failed
    ''' Save shows the error and skips the refill.
    ''' </summary>
    Private Sub EditStamp(ByVal o As JalneVan.Stamp)
        Dim d As New Stamp
        d.FBObject = o

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                o.Save()
                Me.FillStamps()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            Me.lvStamps.SelectedItems.Clear()
        End If
    End Sub

    Private Sub cmStamp_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmStamp_Edit.Click
        Me.EditStamp(Me.lvStamps.SelectedItems(0).Tag)
    End Sub

    ''' <summary>
    ''' Deletes through late binding on the Tag object and, unlike btnStampDelete_Click, asks for no
    ''' confirmation.
    ''' </summary>
    Private Sub cmStamp_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmStamp_Delete.Click
        Me.lvStamps.SelectedItems(0).Tag.delete()
        Me.FillStamps()
    End Sub

    Private Sub btnStampEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStampEdit.Click
        If Me.lvStamps.SelectedItems.Count > 0 Then
            Me.EditStamp(Me.lvStamps.SelectedItems(0).Tag)
            ' Refills after Cancel too, so the list is rebuilt from the store either way; after OK
            ' this is the second refill.
            Me.FillStamps()
        End If
    End Sub

    Private Sub btnStampAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStampAdd.Click
        Dim o As JalneVan.Stamp = Me.MyControl.Stamps.AddNew()
        Me.EditStamp(o)
    End Sub

    Private Sub btnStampDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStampDelete.Click
        If Me.lvStamps.SelectedItems.Count > 0 Then
            ' Confirmation defaults to No, as with document locations.
            If MessageBox.Show(My.Resources.Settings_String8, My.Resources.Settings_String9, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Me.lvStamps.SelectedItems(0).Tag.delete()
                Me.FillStamps()
            End If
        End If
    End Sub
#End Region

#Region " Plugin Handlers "

    ''' <summary>
    ''' Resets IncludeGlobal, ProjectID and Hidden before every Fill. Each row shows the name, a
    ''' visibility text, and the Description text of four enum settings.
    ''' </summary>
    Private Sub FillPlugins()
        Me.lvPlugins.Items.Clear()

        Me.MyControl.Plugins.Filter.IncludeGlobal = True
        Me.MyControl.Plugins.Filter.ProjectID = 0
        Me.MyControl.Plugins.Filter.Hidden = FBEnumerations.Plugins.PluginVisibility.Unknown
        Me.MyControl.Plugins.Fill()

        For Each o As JalneVan.Plugin In Me.MyControl.Plugins
            Dim l As New ListViewItem()
            l.Text = o.Name
            ' IIf evaluates both resource strings and picks String10 only for Visible; every other
            ' Hidden value shows String11.
            l.SubItems.Add(IIf(o.Hidden = FBEnumerations.Plugins.PluginVisibility.Visible, My.Resources.Settings_String10, My.Resources.Settings_String11))
            ' Each setting goes through a typed enum local first, so GetDescription receives a
            ' boxed value of that enum type and can find its field by name.
            Dim WebDisplay As FBEnumerations.Plugins.PluginWebDisplay = o.FileDetailDisplay
            l.SubItems.Add(GetDescription(WebDisplay))
            Dim ViewerDisplay As FBEnumerations.Plugins.PluginViewerDisplay = o.ViewerDisplay
            l.SubItems.Add(GetDescription(ViewerDisplay))
            Dim WebViewerDisplay As FBEnumerations.Plugins.PluginWebViewerDisplay = o.WebViewerDisplay
            l.SubItems.Add(GetDescription(WebViewerDisplay))
            Dim EnabledPlugin As FBEnumerations.Plugins.PluginEnabledState = o.EnablePlugin
            l.SubItems.Add(GetDescription(EnabledPlugin))
            l.Tag = o

            Me.lvPlugins.Items.Insert(Me.lvPlugins.Items.Count, l)
        Next
    End Sub

    Private Sub btnPluginAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPluginAdd.Click
        Dim o As JalneVan.Plugin = Me.MyControl.Plugins.AddNew()
        Me.EditPlugin(o)
    End Sub

    ''' <summary>
    ''' Save runs before both Sync calls. If Save throws, neither the extended properties nor the
    ''' groups are synced, and the list is not refilled.
    ''' </summary>
    Private Sub EditPlugin(ByVal o As JalneVan.Plugin)
        Dim d As New Plugin
        d.FBObject = o

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                o.Save()
                o.ExtendedProperties.Sync()
                o.Groups.Sync()

                Me.FillPlugins()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            Me.lvPlugins.SelectedItems.Clear()
        End If
    End Sub

    Private Sub btnPluginEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPluginEdit.Click
        If Me.lvPlugins.SelectedItems.Count > 0 Then
            Me.EditPlugin(Me.lvPlugins.SelectedItems(0).Tag)
            ' As with stamps, the list is rebuilt even after Cancel.
            Me.FillPlugins()
        End If
    End Sub

    Private Sub btnPluginDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPluginDelete.Click
        If Me.lvPlugins.SelectedItems.Count > 0 Then
            ' Deletes at once, with no confirmation, through late binding on the Tag.
            Me.lvPlugins.SelectedItems(0).Tag.delete()
            Me.FillPlugins()
        End If
    End Sub

    Private Sub cmPlugin_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmPlugin_Edit.Click
        Me.EditPlugin(Me.lvPlugins.SelectedItems(0).Tag)
    End Sub

    Private Sub cmPlugin_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmPlugin_Delete.Click
        Me.lvPlugins.SelectedItems(0).Tag.delete()
        Me.FillPlugins()
    End Sub

    Private Sub lvPlugins_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvPlugins.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Me.lvPlugins.SelectedItems.Count > 0 Then
                Me.cmPlugin.Show(Me, e.X, e.Y + 32)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the enum member's field by its name and returns its Description attribute text, or
    ''' the member name when it has none. For a member declared with Description("Show in viewer"),
    ''' the result is "Show in viewer". value must be a named member: ToString of an undefined
    ''' number yields digits that match no field.
    ''' </summary>
    Private Function GetDescription(ByVal value As System.Enum) As String
        Dim fi As FieldInfo = value.GetType().GetField(value.ToString())
        Dim attributes As System.ComponentModel.DescriptionAttribute() = fi.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False)

        Return IIf((attributes.Length > 0), attributes(0).Description, value.ToString()).ToString

    End Function

#End Region

#Region " License "

    ''' <summary>
    ''' Registers a license along one of two paths, depending on whether a dongle is attached. The
    ''' dongle path asks a web service for license records tied to the dongle serial and lets the
    ''' user pick one. It then registers this installation under a hash of database, instance and
    ''' version, and stores that hash as the License setting. Without a dongle, a typed code goes to
    ''' ApplyLicense, and a rejected code is thrown to the Catch below.
    ''' </summary>
    Private Sub btnApplyLicense_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyLicense.Click
        Dim p As New frmProgress

        Try
            Dim DatabaseName As String = String.Empty
            Dim InstanceName As String = String.Empty
            Dim MachineName As String = String.Empty
            Dim InstallPath As String = String.Empty
            ' The four values come from the decrypted license summary; any key it lacks stays an
            ' empty string.
            ParseLicenseSummary(DatabaseName, InstanceName, MachineName, InstallPath)
            Dim HasDongle As Boolean = False
            If DongleFunctions.DongleAttached Then HasDongle = True
            If HasDongle Then
                p.Message = "Searching for Licenses..."
                p.ProgressBar1.Minimum = 0
                ' The bar only jumps from 0 to 3 around the single service call; DoEvents lets the
                ' progress form paint before the call blocks.
                p.ProgressBar1.Maximum = 3
                p.ProgressBar1.Value = 0
                p.Show()
                Application.DoEvents()

                Dim DS As New DongleService61.DongleService
                Dim sessionID As String = String.Empty
                Dim myDongleRecordList As New List(Of DongleService61.DongleRecord)
                Dim myDongleRecord() As DongleService61.DongleRecord = Nothing

                Dim MAC As String = "~"
                ' ToUpper makes the match case-insensitive. An instance name such as
                ' "SRV\FbExpress" sends "FBEXPRESS"; any other name sends "~".
                If InstanceName.ToUpper.EndsWith("FBEXPRESS") Then
                    MAC = "FBEXPRESS"
                End If

                ' sessionID is still empty here; it only receives the hash after a record is
                ' chosen.
                myDongleRecord = DS.DongleRecordCheck(sessionID, DongleFunctions.DongleSerialNumber, MAC)

                p.ProgressBar1.Value = 3
                Application.DoEvents()
                p.Hide()

                ' Both Nothing and an empty array end here. Exit Sub skips the MaxDocs/MaxFiles
                ' update below, while Finally still disposes the progress form.
                If myDongleRecord Is Nothing Then
                    MessageBox.Show("No Licenses Found")
                    Exit Sub
                Else
                    If myDongleRecord.GetLength(0) = 0 Then
                        MessageBox.Show("No Licenses Found")
                        Exit Sub
                    End If
                End If

                myDongleRecordList.AddRange(myDongleRecord)
                Dim myDongleRecordSelected As DongleService61.DongleRecord = Nothing
                If Not myDongleRecordList Is Nothing Then

                    Dim dlgSelectDongleRecord As New frmDongleLicense
                    dlgSelectDongleRecord.BindDongleRecords(myDongleRecordList)
                    If dlgSelectDongleRecord.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        ' Reads the first selected row on OK, so the dialog must leave one
                        ' selected.
                        Dim lvi As ListViewItem = dlgSelectDongleRecord.lsvLicenses.SelectedItems(0)
                        myDongleRecordSelected = lvi.Tag
                    End If
                End If

                If Not myDongleRecordSelected Is Nothing Then
                    ' The three values are concatenated with no separator. ASCII encoding turns
                    ' any non-ASCII character into '?' before hashing.
                    Dim l As String = String.Format("{0}{1}{2}", DatabaseName, InstanceName, MyControl.VersionNumber)
                    Dim sha As System.Security.Cryptography.HashAlgorithm = New System.Security.Cryptography.SHA1CryptoServiceProvider
                    Dim b() As Byte = sha.ComputeHash(System.Text.Encoding.ASCII.GetBytes(l))
                    sha.Clear()
                    ' BitConverter gives 20 SHA-1 bytes as uppercase hex pairs joined by hyphens:
                    ' 40 hex digits plus 19 hyphens, 59 characters.
                    Dim result As String = BitConverter.ToString(b)

                    sessionID = result

                    Dim succcess As Boolean = DS.DongleRecordUpdate(sessionID, myDongleRecordSelected.FileID, DatabaseName, InstanceName, MyControl.VersionNumber, MachineName, InstallPath)
                    If succcess Then
                        ' The same hashed string sent to DongleRecordUpdate is stored as License,
                        ' then synced, re-read and loaded. The form is then refreshed and the
                        ' installation validation runs.
                        Me.MyControl.Settings.SetPropertyValue("License", sessionID)
                        Me.MyControl.Settings.Sync()
                        Me.MyControl.Settings.Fill()
                        Me.MyControl.LoadLicense()
                        GetProperties()
                        MessageBox.Show(My.Resources.Settings_String29)
                        Me.btnValidateInstallation_Click(Me, New System.EventArgs)
                    Else
                        MessageBox.Show(My.Resources.Settings_String31)
                    End If
                Else
                    MessageBox.Show(My.Resources.Settings_String30)
                End If
            Else
                Dim l As New frmLicense

                If l.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If Not l.txtCode.Text = String.Empty Then
                        If Not Me.MyControl.ApplyLicense(l.txtCode.Text) Then
                            ' This jumps to the Catch, which shows the message; no setting is
                            ' written and the MaxDocs/MaxFiles update is skipped.
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(My.Resources.Settings_String12), Me.MyControl)
                        End If

                        Me.MyControl.Settings.SetPropertyValue("License", l.txtCode.Text.Trim)
                        Me.MyControl.Settings.Sync()

                        Me.MyControl.Settings.Fill()

                        Me.MyControl.LoadLicense()

                        GetProperties()

                        MessageBox.Show(My.Resources.Settings_String13)

                        Me.btnValidateInstallation_Click(Me, New System.EventArgs)

                    End If
                End If

            End If

            ' Reached after either path completes, including when a dialog was cancelled, so the
            ' stored limits are refreshed from whatever license MyControl currently holds.
            MyControl.Settings.SetPropertyValue("MaxDocs", CStr(Me.MyControl.LicenseMaxDocuments))
            MyControl.Settings.SetPropertyValue("MaxFiles", CStr(Me.MyControl.LicenseMaxFiles))
            MyControl.Settings.Sync()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Runs on every exit, including Exit Sub and exceptions. In the typed-code path the
            ' progress form was never shown.
            p.Hide()
            p.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Decrypts the Base64 license summary, then reads four space-separated key=value pairs from
    ''' it. For each key, the text from its first occurrence up to the next space (or the end) is
    ''' split on "=", and the second piece is kept. For example, "Database=Docs
    ''' InstanceName=SRV\SQL1" yields "Docs" and "SRV\SQL1". A missing key, or one with no "=",
    ''' leaves the caller's value unchanged.
    ''' </summary>
    Private Sub ParseLicenseSummary(ByRef DatabaseName As String, ByRef InstanceName As String, ByRef MachineName As String, ByRef InstallPath As String)
        Dim t As New TripleDES

        t.IV = "PLACEHLD"
        t.Key = "PLACEHOLDER_KEY_24_CHARS"

        Dim str As String = t.DecryptString(Convert.FromBase64String(Me.MyControl.LicenseSummary))

        Dim KeyIndex As Integer
        Dim SpaceIndex As Integer
        Dim hold As String

        If str.Contains("Database") Then
            ' IndexOf matches the first occurrence anywhere, including inside a longer word
            ' earlier in the text.
            KeyIndex = str.IndexOf("Database")
            SpaceIndex = str.IndexOf(" ", KeyIndex + 1)
            ' With no following space, the key is the last pair and the value runs to the end of
            ' the string.
            If SpaceIndex < 0 Then SpaceIndex = str.Length

            hold = str.Substring(KeyIndex, SpaceIndex - KeyIndex)
            Dim split() As String = hold.Split("=".ToCharArray)
            ' Only split(1) is kept, so a value that itself contains "=" is cut at that sign.
            If split.GetLength(0) >= 2 Then
                DatabaseName = split(1)
            End If
        End If

        If str.Contains("InstanceName") Then
            KeyIndex = str.IndexOf("InstanceName")
            SpaceIndex = str.IndexOf(" ", KeyIndex + 1)
            If SpaceIndex < 0 Then SpaceIndex = str.Length

            hold = str.Substring(KeyIndex, SpaceIndex - KeyIndex)
            Dim split() As String = hold.Split("=".ToCharArray)
            If split.GetLength(0) >= 2 Then
                InstanceName = split(1)
            End If
        End If

        If str.Contains("MachineName") Then
            KeyIndex = str.IndexOf("MachineName")
            SpaceIndex = str.IndexOf(" ", KeyIndex + 1)
            If SpaceIndex < 0 Then SpaceIndex = str.Length

            hold = str.Substring(KeyIndex, SpaceIndex - KeyIndex)
            Dim split() As String = hold.Split("=".ToCharArray)
            If split.GetLength(0) >= 2 Then
                MachineName = split(1)
            End If
        End If


        If str.Contains("InstallPath") Then
            KeyIndex = str.IndexOf("InstallPath")
            SpaceIndex = str.IndexOf(" ", KeyIndex + 1)
            If SpaceIndex < 0 Then SpaceIndex = str.Length

            hold = str.Substring(KeyIndex, SpaceIndex - KeyIndex)
            Dim split() As String = hold.Split("=".ToCharArray)
            If split.GetLength(0) >= 2 Then
                ' Values cannot contain spaces, so the path is URL-decoded here:
                ' "C%3A%5CProgram+Files" becomes "C:\Program Files", since UrlDecode also maps "+"
                ' to a space.
                InstallPath = System.Web.HttpUtility.UrlDecode(split(1))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Warns the user, copies a formatted request containing the license summary to the clipboard,
    ''' and opens a resource URL with the URL-encoded summary appended. Any failure goes to
    ''' FBFunctions.HandleError.
    ''' </summary>
    Private Sub btnRequestCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequestCode.Click
        Try
            Dim msg As String = String.Concat(My.Resources.Settings_String14, vbCrLf, vbCrLf, My.Resources.Settings_String15, vbCrLf, My.Resources.Settings_String16, vbCrLf, My.Resources.Settings_String28)

            MessageBox.Show(msg, My.Resources.Settings_String18, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            msg = String.Format(My.Resources.Settings_String17, vbCrLf, MyControl.LicenseSummary)
            System.Windows.Forms.Clipboard.SetText(msg)

            ' Process.Start hands the URL string to the shell, which opens it with the default
            ' handler.
            System.Diagnostics.Process.Start(My.Resources.Settings_String27 & System.Web.HttpUtility.UrlEncode(MyControl.LicenseSummary))

        Catch ex As Exception
            FBFunctions.HandleError("Error in generating Request Code for License", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same warning and clipboard copy as btnRequestCode_Click, minus the extra resource line and
    ''' the URL launch; there is no Try here.
    ''' </summary>
    Private Sub btnRequestCodeClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRequestCodeClipboard.Click
        Dim msg As String = String.Concat(My.Resources.Settings_String14, vbCrLf, vbCrLf, My.Resources.Settings_String15, vbCrLf, My.Resources.Settings_String16)

        MessageBox.Show(msg, My.Resources.Settings_String18, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        msg = String.Format(My.Resources.Settings_String17, vbCrLf, MyControl.LicenseSummary)
        System.Windows.Forms.Clipboard.SetText(msg)
    End Sub



#End Region

#Region " Active Directory Handlers "

    ''' <summary>
    ''' A blank path, after trimming, stops before any work. During the sync the form is disabled
    ''' with a wait cursor, and both are restored after the Try, because the Catch swallows errors
    ''' into the status label.
    ''' </summary>
    Private Sub cmdSyncAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSyncAll.Click
        If Me.txtADPath.Text.Trim = String.Empty Then
            MessageBox.Show(My.Resources.Settings_String19, My.Resources.Settings_String20, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Try
            ' Groups are read only if not already loaded, so the sync works against the in-memory
            ' collection when it exists.
            If Not MyControl.Groups.Filled Then MyControl.Groups.Fill()

            Me.MyControl.ADSyncGroups(MyControl.Groups, Me.txtADPath.Text)
            Me.lblStatus.Text = My.Resources.Settings_String21

        Catch ex As Exception
            Me.lblStatus.Text = My.Resources.Settings_String22 & " " & ex.Message
        End Try

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same guard and UI locking as cmdSyncAll_Click, but it syncs administrators only, with no
    ''' group collection.
    ''' </summary>
    Private Sub cmdSyncAdmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSyncAdmin.Click
        If Me.txtADPath.Text.Trim = String.Empty Then
            MessageBox.Show(My.Resources.Settings_String19, My.Resources.Settings_String20, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Try

            Me.MyControl.ADSyncAdmins(Me.txtADPath.Text)
            Me.lblStatus.Text = My.Resources.Settings_String23

        Catch ex As Exception
            Me.lblStatus.Text = My.Resources.Settings_String22 & " " & ex.Message
        End Try

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Controls "

    ''' <summary>
    ''' DoEvents lets the label repaint while a long call on the UI thread, such as an AD sync, is
    ''' still running.
    ''' </summary>
    Private Sub MyControl_Status(ByVal StatusText As String) Handles MyControl.Status
        Me.lblStatus.Text = StatusText
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The status label doubles as a field hint while this box has focus and is cleared on
    ''' LostFocus.
    ''' </summary>
    Private Sub txtADUserDomains_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtADUserDomains.GotFocus
        Me.lblStatus.Text = My.Resources.Settings_String24
    End Sub

    Private Sub txtADUserDomains_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtADUserDomains.LostFocus
        Me.lblStatus.Text = String.Empty
    End Sub

    Private Sub txtADPath_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtADPath.GotFocus
        Me.lblStatus.Text = My.Resources.Settings_String25
    End Sub

    Private Sub txtADPath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtADPath.LostFocus
        Me.lblStatus.Text = String.Empty
    End Sub

    Private Sub chkEnableCookies_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableCookies.CheckedChanged
        ' Reads the auto-login checkbox, not the cookie one, so the warning appears on every
        ' cookie toggle, on or off, while auto-login is ticked.
        If Me.chkShowAutoLoginButton.Checked Then MessageBox.Show(My.Resources.Settings_String26, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

#End Region

#Region " LICENSE COUNTS "

    ''' <summary>
    ''' Builds a text report comparing the document and file-tracking counts with the license limit.
    ''' Each count is fetched in its own Try, so one failure still reports the other, and a failed
    ''' count shows as 0. The stored MaxDocs/MaxFiles settings are also refreshed before the report
    ''' opens.
    ''' </summary>
    Private Sub btnLicenseLimits_Click(sender As Object, e As EventArgs) Handles btnLicenseLimits.Click

        Dim f As New frmTextbox

        f.Text = "Checking License Counts"
        f.txtContent.WordWrap = True

        Dim FileTracking As Long
        Dim MaxDocs As Long = Me.MyControl.LicenseMaxDocuments
        Dim DocumentCount As Long


        Try
            DocumentCount = MyControl.GetDocumentCount()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            FileTracking = MyControl.GetFileTrackingCount()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try



        f.txtContent.AppendText(String.Format("Checking License Counts...{0}", vbCrLf))
        f.txtContent.AppendText(String.Format("{0}", vbCrLf))
        f.txtContent.AppendText(String.Format("License count:{0}{1}", MaxDocs, vbCrLf))
        f.txtContent.AppendText(String.Format("Document Count:{0}{1}", DocumentCount, vbCrLf))
        f.txtContent.AppendText(String.Format("File Tracking Count:{0}{1}", FileTracking, vbCrLf))

        ' The limit counts as reached when the sum is at least MaxDocs: 900 documents plus 100
        ' tracked files against 1000 triggers the line, while 899 plus 100 does not.
        If Not (DocumentCount + FileTracking) < MaxDocs Then
            f.txtContent.AppendText(String.Format("License Limit reached or exceeded.{0}", vbCrLf))
        End If

        f.txtContent.AppendText(String.Format("{0}", vbCrLf))

        f.txtContent.AppendText(String.Format("{0}", vbCrLf))
        f.txtContent.AppendText(String.Format("If you experiencing problems adding content to JalneVan but your File or Document Limit have not been exceeded, there may be a mismatch between your license and system configuration, or your system is not validated.  Licenses are produced based on your system configuration and may prevent adding content if changed.{0}", vbCrLf))
        f.txtContent.AppendText(String.Format("{0}", vbCrLf))


        MyControl.Settings.SetPropertyValue("MaxDocs", CStr(Me.MyControl.LicenseMaxDocuments))
        MyControl.Settings.SetPropertyValue("MaxFiles", CStr(Me.MyControl.LicenseMaxFiles))
        MyControl.Settings.Sync()


        f.ShowDialog()

    End Sub

#End Region

End Class
End Namespace
