' Edits one user record. InitData binds the form to the existing user object, or to a new one when
' none is supplied, and disables some admin controls for restricted administrators. GetProperties
' loads the base fields and then the stamp list. FBObjectUpdate runs the input checks in order,
' stops at the first failure and calls the base update only if all of them pass. Each stamp add,
' edit or delete goes through a dialog or a confirmation and then rebuilds the list from the
' user's Stamps collection.
Imports JalneVan.Core.Extensions
Namespace UI.Forms
Public Class User

    Private MyControl As JalneVan.User

    Protected Overrides Sub InitData()
        ' With no supplied object the form works on a fresh User; later checks treat UserID 0 as
        ' adding a new user.
        If Me.m_FBObject Is Nothing Then
            Me.MyControl = New JalneVan.User
        Else
            Me.MyControl = CType(Me.m_FBObject, JalneVan.User)
        End If

        Me.m_CaptionTitle = My.Resources.User_String1
        ' Requires the user object to have a Business parent, because LoggedInUser is read from it
        ' with no check.
        Dim fbBusiness As JalneVan.Business.BaseBusiness = CType(MyControl.FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
        
        ' Not binds tighter than And, so this covers a logged-in user who has AccessAdmin but is
        ' not Admin. Such a user cannot grant system admin, and while editing their own record
        ' cannot use the selector's Add button.
        If Not fbBusiness.LoggedInUser.Admin And fbBusiness.LoggedInUser.AccessAdmin = True Then
            SystemAdmin.Enabled = False
            If fbBusiness.LoggedInUser.UserID = MyControl.UserID Then FbSelector1.btnAdd.Enabled = False
        End If

    End Sub
    Public Overrides Sub FillLookupControls()

    End Sub

    Protected Overrides Sub GetProperties()
        With MyControl
            MyBase.GetProperties()

            'Stamps
            FillStamps()
        End With
    End Sub

    ''' <summary>
    ''' Each failed check marks its control through HandleError and returns Cancel, so later checks
    ''' never run. OK is returned only after every check and the base update have succeeded.
    ''' </summary>
    Public Overrides Function FBObjectUpdate() As DialogResult
        If Me.UserName.Text.Trim.Length = 0 Then
            Me.HandleError(Me.UserName, My.Resources.User_String2)
            Return DialogResult.Cancel
        Else
            ErrorProvider1.SetError(Me.UserName, String.Empty)
            ' Enforces unique names by filling the Users list with this name. For example, if user
            ' 5 is being edited and the first match is user 5, the check passes; if the first
            ' match is user 7, the save is refused. Only item 0 is compared.
            m_FBBusiness.Users.Filter.Name = Me.UserName.Text
            m_FBBusiness.Users.Fill()

            If m_FBBusiness.Users.TotalCount > 0 Then
                If MyControl.UserID <> m_FBBusiness.Users.Item(0).UserID Then
                    Me.HandleError(Me.UserName, My.Resources.User_String10)
                    Return DialogResult.Cancel
                End If
            End If
            ' A password is required only when adding, that is when UserID is 0.
            If Me.txtPassword.Text.Trim.Length = 0 And MyControl.UserID = 0 Then 'Add only
                Me.HandleError(Me.txtPassword, My.Resources.User_String3)
                Return DialogResult.Cancel
            Else
                ErrorProvider1.SetError(Me.txtPassword, String.Empty)
                If MyControl.UserID > 0 Then
                    ' When editing, empty text passes this check, but whitespace only does not: "
                    ' " has Length 3 and trimmed Length 0, so it is rejected.
                    If Me.txtPassword.Text.Length > 0 AndAlso Me.txtPassword.Text.Trim.Length = 0 Then 'Edit - Set New Password
                        Me.HandleError(Me.txtPassword, My.Resources.User_String9)
                        Return DialogResult.Cancel
                    Else
                        ErrorProvider1.SetError(Me.txtPassword, String.Empty)
                    End If
                End If

            End If
            ' Non-empty text must parse as a date. Spaces alone fail here, so only truly empty
            ' text reaches the default below.
            If IsDate(Me.UserLoginExpires.Text) = False And Me.UserLoginExpires.Text <> String.Empty Then
                Me.HandleError(Me.UserLoginExpires, My.Resources.User_String4)
                Return DialogResult.Cancel
            Else
                'Outlook Integration: We set a default date value if the textbox is empty, resulting in unexpected behavior in the web client.
                'This change ensures control independence by explicitly assigning the default value in advance.
                If Me.UserLoginExpires.Text.Trim = String.Empty Then
                    Me.UserLoginExpires.Text = "1/1/1990"
                End If

                ' Settings are filled at most once, on first need, before UserEmails is read.
                If FBBusiness IsNot Nothing AndAlso Not FBBusiness.Settings.Filled Then
                    FBBusiness.Settings.Fill()
                End If

                If Me.EMail.Text.Trim.Length = 0 AndAlso FBBusiness.Settings.GetPropertyValue("UserEmails") = "1" Then
                    Me.HandleError(Me.EMail, My.Resources.User_String7)
                    Return DialogResult.Cancel
                ElseIf Me.EMail.Text.Trim.Length > 0 AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(Me.EMail.Text.Trim, "^[a-zA-Z0-9.'_-]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$") Then
                    Me.HandleError(Me.EMail, My.Resources.User_String8)
                    Return DialogResult.Cancel
                Else
                    ErrorProvider1.SetError(Me.EMail, String.Empty)
                End If
                ' Validate Custom URL
                If CustomURL.Text IsNot String.Empty Then
                    Dim uriResult As Uri = Nothing
                    Dim isValid As Boolean = Uri.TryCreate(CustomURL.Text, UriKind.Absolute, uriResult) AndAlso (uriResult.Scheme = Uri.UriSchemeHttp OrElse uriResult.Scheme = Uri.UriSchemeHttps)
                    If Not isValid Then
                        Me.HandleError(Me.CustomURL, My.Resources.User_InvalidURL)
                        Return DialogResult.Cancel
                    End If
                End If

                If Me.txtPassword.Text.Trim.Length <> 0 Then
                    Try
                        ' CheckSecurePassword reports a failure by throwing. Its message is shown
                        ' with a line break after each period, and focus returns to the password
                        ' box.
                        Me.MyControl.CheckSecurePassword(Me.FBBusiness, Me.txtPassword.Text)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message.Replace(".", "." & vbCrLf), "Secure Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.txtPassword.Focus()
                        Return DialogResult.Cancel
                    End Try
                End If
                
                ' An exception from the base update is reported through HandleError, and the
                ' result is then Cancel.
                Try
                    MyBase.FBObjectUpdate()
                Catch ex As Exception
                    FBFunctions.HandleError(My.Resources.User_String1, ex)
                    Return DialogResult.Cancel
                End Try
                ' Reached only when every validation passed and the base update did not throw.
                Return DialogResult.OK

            End If


        End If
    End Function

    Private Sub btnSetPassword_Click(sender As Object, e As EventArgs) Handles btnSetPassword.Click
    End Sub

    Public ReadOnly Property Password() As String
        Get
            ' Returns the raw text, untrimmed.
            Return Me.txtPassword.Text
        End Get
    End Property
#Region "Stamps"
    ''' <summary>
    ''' Rebuilds the list from scratch with one row per stamp. Tag holds the stamp object, which the
    ''' edit and delete handlers read back.
    ''' </summary>
    Private Sub FillStamps()
        Me.lvStamps.Items.Clear()
        ' Stored stamps are loaded only for a saved user; for UserID 0 the in-memory collection is
        ' listed as it is.
        If (MyControl.UserID <> 0) Then
            MyControl.Stamps.Fill()
        End If
        For Each fbStamp As JalneVan.Stamp In MyControl.Stamps
            Dim lvi As New ListViewItem
            lvi.Text = fbStamp.StampID
            lvi.SubItems.Add(fbStamp.Name)
            lvi.SubItems.Add(fbStamp.DateStamp)
            lvi.Tag = fbStamp
            ' Inserting at Count appends, so rows keep the collection order.
            Me.lvStamps.Items.Insert(Me.lvStamps.Items.Count, lvi)
        Next
    End Sub

    Private Sub lvStamps_MouseDown(sender As Object, e As MouseEventArgs) Handles lvStamps.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens only when a row is selected. Its Edit and Delete handlers rely on
            ' this when they read SelectedItems item 0.
            If Me.lvStamps.SelectedItems.Count > 0 Then
                Me.cmStamp.Show(Me, e.X, e.Y + 32)
            End If
        End If
    End Sub

    Private Sub cmStamp_Add_Click(sender As Object, e As EventArgs)
        ' The new stamp is added to the collection before the dialog opens.
        Dim newStamp As JalneVan.Stamp = Me.MyControl.Stamps.AddNew
        EditStamp(newStamp)
    End Sub

    Private Sub EditStamp(o As JalneVan.Stamp)
        Dim s As New JalneVan.UI.Forms.Stamp
        s.FBObject = o
        ' Only an OK result saves the stamp and refreshes the list. A save error is shown in a
        ' message box instead of escaping the handler.
        If s.ShowDialog = DialogResult.OK Then
            Try
                o.Save()
                FillStamps()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            Me.lvStamps.SelectedItems.Clear()
        End If
    End Sub

    Private Sub cmStamp_Edit_Click(sender As Object, e As EventArgs) Handles cmStamp_Edit.Click
        EditStamp(Me.lvStamps.SelectedItems.Item(0).Tag)
    End Sub

    Private Sub cmStamp_Delete_Click(sender As Object, e As EventArgs) Handles cmStamp_Delete.Click
        DeleteStamp()
    End Sub

    Private Sub btnStampEdit_Click(sender As Object, e As EventArgs) Handles btnStampEdit.Click
        If Me.lvStamps.SelectedItems.Count > 0 Then
            EditStamp(Me.lvStamps.SelectedItems.Item(0).Tag)
            ' Refreshes the list again even when the dialog was cancelled; EditStamp refreshes
            ' only on OK.
            FillStamps()
        End If
    End Sub

    Private Sub btnStampAdd_Click(sender As Object, e As EventArgs) Handles btnStampAdd.Click
        Dim newStamp As JalneVan.Stamp = Me.MyControl.Stamps.AddNew
        EditStamp(newStamp)
    End Sub

    Private Sub btnStampDelete_Click(sender As Object, e As EventArgs) Handles btnStampDelete.Click
        DeleteStamp()
    End Sub

    Private Sub DeleteStamp()
        If Me.lvStamps.SelectedItems.Count > 0 Then
            ' Button2 makes No the default answer. On Yes, the stamp stored in Tag is deleted
            ' through a late-bound call and the list is rebuilt.
            If MessageBox.Show(My.Resources.User_String5, My.Resources.User_String6, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Me.lvStamps.SelectedItems.Item(0).Tag.delete()
                FillStamps()
            End If
        End If
    End Sub
#End Region
    Private Sub User_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ActiveControl = Me.UserName
        ' Places the caret at the end of the name.
        Me.UserName.Select(Me.UserName.TextLength, Me.UserName.TextLength)

        ShowDefaultViewer()

        If Not (FBBusiness.LicenseAutomation) Then

            lblRMRights.Visible = False
            RMNotes.Visible = False
        End If

        ' This block runs after the automation check and sets lblRMRights and RMNotes in both
        ' branches. Their final visibility therefore follows the records management license alone.
        If Not (FBBusiness.LicenseRecordsManagement) Then
            Me.RecordManagementRights.Visible = False
            lblRMRights.Visible = False
            RMNotes.Visible = False
        Else
            RecordManagementRights.Visible = True
            lblRMRights.Visible = True
            RMNotes.Visible = True
        End If

    End Sub

    Private Sub ShowDefaultViewer()
        ' "Web Viewer" stays selected unless a stored preference says otherwise.
        ddlDefaultViewer.SelectedItem = "Web Viewer"
        Dim UserID As Long = 0
        ' If the ID text does not parse, UserID stays 0 and no lookup is made.
        Long.TryParse(ID.Text, UserID)

        If (UserID > 0) Then
            Dim fbUser As JalneVan.User = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.User, UserID)

            If Not fbUser Is Nothing Then
                ' Only this extended property is loaded. The first entry whose value is "0" or "2"
                ' decides the viewer; any other value leaves the default.
                Dim propertyName As String = "FBWeb_ShowInlineViewer"
                fbUser.ExtendedProperties.Clear()
                fbUser.ExtendedProperties.Filter.PropertyKey = propertyName
                fbUser.ExtendedProperties.Fill()

                For Each extP As ExtendedProperty In fbUser.ExtendedProperties
                    If extP.PropertyValue.ToString = "0" Then
                        ddlDefaultViewer.SelectedItem = "Windows Viewer"
                        Exit Sub
                    ElseIf extP.PropertyValue.ToString = "2" Then
                        ddlDefaultViewer.SelectedItem = "Web Viewer"
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub tabSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabSettings.SelectedIndexChanged

        ' Moves focus to the first useful control on the newly selected tab. List tabs focus their
        ' list when it has items, otherwise their Add button.
        Dim tbControl As TabControl = CType(sender, TabControl)
        Dim tbPage As TabPage = tbControl.SelectedTab

        If (tbPage IsNot Nothing And tbPage.Name = "TabPreference") Then StartScreen.Focus()
        If (tbPage IsNot Nothing And tbPage.Name = "TabSecurity") Then UserLoginRights.Focus()
        If (tbPage IsNot Nothing And tbPage.Name = "TabPage1") Then
            If (FbSelector1.listBox1.Items.Count >= 1) Then
                FbSelector1.listBox1.Focus()
            Else
                FbSelector1.btnAdd.Focus()
            End If
        End If

        If (tbPage IsNot Nothing And tbPage.Name = "TabPage2") Then
            If (lvStamps.Items.Count >= 1) Then
                lvStamps.Focus()
            Else
                btnStampAdd.Focus()
            End If
        End If


        If (tbPage IsNot Nothing And tbPage.Name = "TabUser") Then UserName.Focus()

    End Sub

    Private _UserTimeZoneList As New ArrayList
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub RecordManagementRights_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RecordManagementRights.SelectedIndexChanged
        ' Indexes 1 to 3 each have an explanatory note; any other selection clears it.
        If Me.RecordManagementRights.SelectedIndex = 1 Then
            RMNotes.Text = "Note: Allows a user to perform Legal Holds on records only. User will not be able to Declare or Un-Declare records."
        ElseIf Me.RecordManagementRights.SelectedIndex = 2 Then
            RMNotes.Text = "Note:  Allows a user to perform Legal Holds on records and Declare or Un-Declare records."
        ElseIf Me.RecordManagementRights.SelectedIndex = 3 Then
            RMNotes.Text = "Note:  Allows a user to perform all actions that apply to the Records Management function such as Legal Holds, Declaring and Un-Declaring records, setting up Retention schedules and approving Records for Disposition."
        Else
            RMNotes.Text = ""
        End If
    End Sub

    Private Sub ClipboardOnlyRights_CheckedChanged(sender As Object, e As EventArgs) Handles ClipboardOnlyRights.CheckedChanged
        ' Makes this box and FormsOnlyRights mutually exclusive. Unchecking the other box raises
        ' its handler, but its condition is then false, so the two handlers do not loop.
        If ClipboardOnlyRights.Checked AndAlso FormsOnlyRights.Checked Then
            FormsOnlyRights.Checked = False
            MessageBox.Show(My.Resources.Admin_Viewer_User_EnableClipboardOnlyWarning, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub FormsOnlyRights_CheckedChanged(sender As Object, e As EventArgs) Handles FormsOnlyRights.CheckedChanged
        ' Mirror of the clipboard-only rule, so the box checked last is the one that wins.
        If FormsOnlyRights.Checked AndAlso ClipboardOnlyRights.Checked Then
            ClipboardOnlyRights.Checked = False
            MessageBox.Show(My.Resources.Admin_Viewer_User_EnableFormsOnlyWarning, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
End Namespace
