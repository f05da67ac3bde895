' A routing-rule action editor that lets the user choose a stamp kind (User, Global or Workflow
' User) and set the stamp's position and size. The stamp-type combo decides which of three
' overlapping group boxes is visible, and the same choice drives which fields DataValidate checks.
' The Design button copies the current values into one reused StampActionDesigner shown in a modal
' form. Edited values are copied back only when that designer reports OK. The stamp-text term
' control is filtered so that certain term types never appear in it.
Imports JalneVan.Conditions
Imports JalneVan.Viewers.Designers
Namespace Actions
Public Class StampUC

    Implements IDataValidatingUserConrol

    ''' <summary>
    ''' Backing field for Context, which is handed to the designer each time it is opened.
    ''' </summary>
    Private m_Context As RoutingRuleContext
    Public Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property
    ''' <summary>
    ''' Created on the first Design click and then reused, so it keeps its state between dialogs.
    ''' </summary>
    Private stampEditor As StampActionDesigner = Nothing

    ''' <summary>
    ''' Frees the unmanaged icon handle created by GetHicon in btnDesign_Click.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#Region "User Controls"
    ''' <summary>
    ''' Checks run in order and stop at the first failure, setting ErrorMessage and returning False.
    ''' Any stamp type other than User or Global is treated as Workflow User.
    ''' </summary>
    Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        'Check required fields
        If cmbStampType.SelectedItem.ToString = "User" Then
            If cmbUser.SelectedIndex < 0 Then
                ErrorMessage = "Please select a user."
                Return False
            End If
            If cmbUserStampName.SelectedIndex < 0 Then
                ErrorMessage = "Please select a user stamp."
                Return False
            End If
        ElseIf cmbStampType.SelectedItem.ToString = "Global" Then
            If cmbGlobalStampName.SelectedIndex < 0 Then
                ErrorMessage = "Please select a stamp."
                Return False
            End If
        Else
            'Workflow User
            If String.IsNullOrEmpty(txtWFUserStampName.Text) Then
                ErrorMessage = "Please enter a stamp name."
                Return False
            End If
        End If

        ' Coordinates may be zero: "0" passes and "-1" fails. Text that Convert.ToInt32 cannot
        ' parse, such as "abc", throws and falls into the Catch.
        Try
            If (Convert.ToInt32(txtXCoordinate.Text) < 0 OrElse Convert.ToInt32(txtYCoordinate.Text) < 0) Then
                ErrorMessage = "Both stamp coordinates must be positive integers."
                Return False
            End If
        Catch ex As Exception
            ErrorMessage = "Invalid coordinate values. Both stamp coordinates must be positive integers."
            Return False
        End Try

        ' The size must be at least 1, so "0" fails here even though a zero coordinate passes
        ' above.
        Try
            If Convert.ToInt32(txtLength.Text) < 1 OrElse Convert.ToInt32(txtWidth.Text) < 1 Then
                ErrorMessage = "The stamp width and height must be greater than zero."
                Return False
            End If
        Catch ex As Exception
            ErrorMessage = "Invalid values in stamp size. The stamp width and height must be greater than zero."
            Return False
        End Try

        Return True
    End Function
#End Region

#Region "User Interface"
    ''' <summary>
    ''' All three group boxes fill the same area, so only the visibility set by the stamp-type
    ''' handler decides which one is seen.
    ''' </summary>
    Private Sub StampUC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.gbGlobalStamp.Dock = DockStyle.Fill
        Me.gbUserStamp.Dock = DockStyle.Fill
        Me.gbWorkflowUserStamp.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Any item other than User or Workflow User shows the global stamp box.
    ''' </summary>
    Private Sub cmbStampType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStampType.SelectedIndexChanged
        If cmbStampType.SelectedItem.ToString = "User" Then
            gbGlobalStamp.Visible = False
            gbWorkflowUserStamp.Visible = False
            gbUserStamp.Visible = True
        ElseIf cmbStampType.SelectedItem.ToString = "Workflow User" Then
            gbGlobalStamp.Visible = False
            gbUserStamp.Visible = False
            gbWorkflowUserStamp.Visible = True
        Else
            gbGlobalStamp.Visible = True
            gbUserStamp.Visible = False
            gbWorkflowUserStamp.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the user list before looking up the selected user's ID, then rebuilds the stamp
    ''' list from that user's stamps. Items are Stamp objects shown by Name. Any error is reported
    ''' in a message box and not rethrown.
    ''' </summary>
    Private Sub cmbUser_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUser.SelectedIndexChanged
        StampAction.FBBusiness.Users.Fill()
        Try
            Dim curUser As User = StampAction.FBBusiness.Users.FindUser(DirectCast(cmbUser.SelectedItem, User).ID)
            curUser.Stamps.Fill()
            cmbUserStampName.Items.Clear()
            Dim usrStamp As Stamp
            For Each usrStamp In curUser.Stamps
                cmbUserStampName.Items.Add(usrStamp)
            Next
            cmbUserStampName.DisplayMember = "Name"
            cmbUserStampName.ValueMember = "StampID"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

    Private Sub btnDesign_Click(sender As Object, e As EventArgs) Handles btnDesign.Click
        If stampEditor Is Nothing Then stampEditor = New StampActionDesigner
        stampEditor.Context = Me.Context
        stampEditor.txtXCoordinate.Text = txtXCoordinate.Text
        stampEditor.txtYCoordinate.Text = txtYCoordinate.Text
        stampEditor.txtWidth.Text = txtWidth.Text
        stampEditor.txtLength.Text = txtLength.Text
        'User Stamp 
        If cmbStampType.SelectedItem.ToString = "User" Then
            ' Both a user and a stamp must be chosen. Otherwise the handler exits before the
            ' dialog opens and nothing is copied back.
            If cmbUser.SelectedIndex > -1 AndAlso cmbUserStampName.SelectedIndex > -1 Then
                stampEditor.StampType = "User"
                stampEditor.UserName = DirectCast(cmbUser.SelectedItem, User).Name
                stampEditor.StampName = cmbUserStampName.SelectedItem.ToString
            Else
                MessageBox.Show("Please choose a stamp before using the designer.")
                Exit Sub
            End If
            'Global Stamp 
        ElseIf cmbStampType.SelectedItem.ToString = "Global" Then
            If cmbGlobalStampName.SelectedIndex > -1 Then
                stampEditor.StampType = "Global"
                stampEditor.UserName = ""
                stampEditor.StampName = cmbGlobalStampName.SelectedItem.ToString
            Else
                MessageBox.Show("Please choose a stamp before using the designer.")
                Exit Sub
            End If
        Else
            'Workflow User Stamp 
            stampEditor.StampType = ""
            stampEditor.UserName = ""
        End If

        Dim myform As New Form
        ' GetHicon creates a handle that Icon.FromHandle does not own, so it is destroyed
        ' explicitly after the dialog closes.
        Dim hIcon As IntPtr = My.Resources.Resources.FB_Admin_16.GetHicon
        myform.Icon = Icon.FromHandle(hIcon)
        myform.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        myform.StartPosition = FormStartPosition.CenterParent
        myform.MinimizeBox = False
        myform.Height = 700
        myform.Width = 700
        myform.Text = My.Resources.Workflow_Designer_String14
        myform.Controls.Add(stampEditor)
        stampEditor.Dock = DockStyle.Fill
        myform.WindowState = FormWindowState.Normal
        myform.ShowDialog()
        ' Removing the designer before Dispose keeps the reused control from being disposed along
        ' with the form's child controls.
        myform.Controls.Remove(stampEditor)
        myform.Dispose()
        ' The handle is released only on NT-family platforms.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
        ' The outcome is read from the designer's own DialogResult, not from the value returned by
        ' ShowDialog.
        If stampEditor.DialogResult = Windows.Forms.DialogResult.OK Then
            txtXCoordinate.Text = stampEditor.txtXCoordinate.Text
            txtYCoordinate.Text = stampEditor.txtYCoordinate.Text
            txtWidth.Text = stampEditor.txtWidth.Text
            txtLength.Text = stampEditor.txtLength.Text
        End If
    End Sub
    ''' <summary>
    ''' Returns the Stamp object for the current selection, or Nothing for Workflow User. For User
    ''' it filters users by the selected name, refills, takes the first result, and looks the stamp
    ''' up by its display text. It expects the filtered list to contain that user.
    ''' </summary>
    Private Function GetSelectedStampInfo() As Stamp
        ' return the correct stamp image from the variour stamp options
        Dim curStamp As Stamp = Nothing

        If cmbStampType.SelectedItem.ToString = "User" Then
            StampAction.FBBusiness.Users.Filter.Name = DirectCast(cmbUser.SelectedItem, User).Name
            StampAction.FBBusiness.Users.Fill()
            Dim curUser As User = StampAction.FBBusiness.Users.Item(0)
            curUser.Stamps.Fill()
            curStamp = curUser.Stamps.FindStamp(cmbUserStampName.SelectedItem.ToString)
        ElseIf cmbStampType.SelectedItem.ToString = "Global" Then
            curStamp = StampAction.FBBusiness.Stamps.FindStamp(cmbGlobalStampName.SelectedItem.ToString)
        End If

        Return curStamp
    End Function
    ''' <summary>
    ''' Runs before the term control loads its terms. It prunes the passed list in place, using both
    ''' predicates below.
    ''' </summary>
    Private Sub StampText_FBEvent_Before_TermsLoaded(sender As Object, ArrTerms As List(Of Type)) Handles stampTextTermUC.FBEvent_Before_TermsLoaded
        ArrTerms.RemoveAll(AddressOf GetRemoveableTerms)
        ArrTerms.RemoveAll(AddressOf GetRemoveableOEMTerms)
    End Sub
    ''' <summary>
    ''' Predicate for RemoveAll. Select Case compares the Type objects for equality, so only these
    ''' exact types are removed, not types derived from them.
    ''' </summary>
    Private Function GetRemoveableTerms(ByVal arrTermType As System.Type) As Boolean
        Select Case arrTermType
            Case GetType(TermConditionTerm), GetType(DuplicateFileCheckTerm), GetType(GroupTerm), GetType(ListTerm), GetType(UserTerm)
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The same exact-type match for the OEM variants of the removed terms.
    ''' </summary>
    Private Function GetRemoveableOEMTerms(ByVal arrTermType As System.Type) As Boolean
        Select Case arrTermType
            Case GetType(OEM_DuplicateFileCheckTerm), GetType(OEM_GroupTerm), GetType(OEM_ListTerm), GetType(OEM_UserTerm)
                Return True
            Case Else
                Return False
        End Select
    End Function

End Class
End Namespace
