' Turns a user property into a routing-rule term value. The user can be the evaluation argument, a
' stored user ID, or one of several negative codes resolved against the routing context.
' ConfigScreen fills the editor control with those codes, the users of the project's groups, and a
' list view of properties and groups. ConfigSave writes the selections back into the private
' fields. Evaluate first resolves a user and then switches on the stored item key, and
' EvaluatedType reports the result type from the same keys. The import/export members carry the
' chosen user between systems by name: ExportRequest loads MyUser, ImportRequest matches it, and
' ImportResolveRequest applies a resolved ID.
Imports System.Xml
Imports System.Xml.Serialization
Imports DiagramDesigner.Resources

Namespace Conditions
''' <summary>
''' Term that returns one property of a user, or whether that user belongs to a group; it also takes
''' part in import and export so its stored user ID can be remapped.
''' </summary>
Public Class UserPropertyTerm
    Inherits Term
    Implements IARR_ExportImport

#Region "Properties"
    ''' <summary>
    ''' Key of the chosen property, taken from the list item's Name. Evaluate and EvaluatedType
    ''' match it against the same literal keys, so keys such as "Custom1" must keep their exact
    ''' spelling; a "G_" prefix followed by a group ID selects a membership test.
    ''' </summary>
    Public Property ItemName() As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal value As String)
            m_ItemName = value
        End Set
    End Property
    Private m_ItemName As String

    ''' <summary>
    ''' Text of the chosen list item, shown by ToString; Evaluate never reads it.
    ''' </summary>
    Public Property ItemDisplay() As String
        Get
            Return m_ItemDisplay
        End Get
        Set(ByVal value As String)
            m_ItemDisplay = value
        End Set
    End Property
    Private m_ItemDisplay As String

    ''' <summary>
    ''' Positive values are real user IDs, 0 makes Evaluate return "NOTFOUND", and the negative
    ''' values are the codes offered by ConfigScreen and decoded in Evaluate.
    ''' </summary>
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal value As Long)
            m_UserID = value
        End Set
    End Property
    Private m_UserID As Long

    ''' <summary>
    ''' Set only by the export and import members, which resolve the stored ID to a user and match
    ''' that user back by name.
    ''' </summary>
    Public Property MyUser() As User
        Get
            Return m_User
        End Get
        Set(ByVal value As User)
            m_User = value
        End Set
    End Property
    Private m_User As User

    ''' <summary>
    ''' Light combo-box entry that holds just the user fields the editor needs; the negative-code
    ''' entries are built with the empty constructor.
    ''' </summary>
    Public Class TinyUser
        Public DisplayName As String
        Public Name As String
        Public UserID As Long
        Public Overrides Function ToString() As String
            ' Appends the login name in parentheses only when it is non-blank and differs from the
            ' display name, ignoring case and outer spaces, so DisplayName "Ann Lee" with Name
            ' "alee" shows "Ann Lee(alee)". The code entries have Name "" and show only their
            ' display text. Name must not be Nothing, because Trim is called on it.
            Return DisplayName & IIf((Name.Trim.ToUpper <> DisplayName.Trim.ToUpper) And (Name.Trim.Length > 0), "(" & Name & ")", "")
        End Function

        ''' <summary>
        ''' Copies only the display name, login name and ID, which are all that ToString and
        ''' ConfigSave need.
        ''' </summary>
        Public Sub New(ByVal u As User)
            DisplayName = u.DisplayName
            Name = u.Name
            UserID = u.UserID
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Nested term whose result supplies the lookup value for codes -5 to -8, serialized through
    ''' TermSerializer because its concrete type varies.
    ''' </summary>
    <XmlElement(Type:=GetType(TermSerializer))> Public Property FromUserIDTerm() As Term
        Get
            Return m_FromUserIDTerm
        End Get
        Set(value As Term)
            m_FromUserIDTerm = value
        End Set
    End Property
    Private m_FromUserIDTerm As Term


#End Region

    ''' <summary>
    ''' The cast throws if UC is not the control built by ConfigScreen. With no list selection, both
    ''' item fields become "Not Set". That key matches no case in Evaluate and lacks the "G_"
    ''' prefix, so evaluation then returns the User object itself. With no combo selection, the
    ''' stored user ID is left unchanged. The nested term is replaced only when the control holds
    ''' one, so a missing term there never clears the saved one. The method always returns True.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim theUC As UserPropertyTermUC = CType(UC, UserPropertyTermUC)

        If theUC.lv_UserItems.SelectedItems.Count > 0 Then
            m_ItemName = theUC.lv_UserItems.SelectedItems.Item(0).Name
            m_ItemDisplay = theUC.lv_UserItems.SelectedItems.Item(0).Text
        Else
            m_ItemName = "Not Set"
            m_ItemDisplay = "Not Set"
        End If

        If theUC.cboUserSelection.SelectedItem IsNot Nothing Then
            Dim theTinyUser As TinyUser = CType(theUC.cboUserSelection.SelectedItem, TinyUser)
            m_UserID = theTinyUser.UserID
        End If

        If theUC.TermUCFromUserID.Term IsNot Nothing Then
            m_FromUserIDTerm = theUC.TermUCFromUserID.Term
        End If


        Return True
    End Function

    ''' <summary>
    ''' Each combo entry is added and at once compared with the stored ID, so the saved choice comes
    ''' back selected. Code -3 is shown as the "Assigned By User" entry (-9), because Evaluate
    ''' treats the two codes alike. The four "From ..." entries are added after the real users and
    ''' the list view, so they appear at the end of the combo.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim UC As New UserPropertyTermUC
        Dim ItemChoice As Integer
        ValidateContext(ShortDescription)

        Dim ADU As New TinyUser
        ADU.Name = ""
        ADU.DisplayName = "Currently Logged In User"
        ADU.UserID = -4
        ItemChoice = UC.cboUserSelection.Items.Add(ADU)
        If m_UserID = ADU.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice


        Dim OBU As New TinyUser
        OBU.Name = ""
        OBU.DisplayName = "Assigned User"
        OBU.UserID = -2
        ItemChoice = UC.cboUserSelection.Items.Add(OBU)
        If m_UserID = OBU.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice

        Dim lastUser As New TinyUser
        lastUser.Name = ""
        lastUser.DisplayName = "Assigned By User"
        lastUser.UserID = -9
        ItemChoice = UC.cboUserSelection.Items.Add(lastUser)
        If m_UserID = lastUser.UserID Or m_UserID = -3 Then UC.cboUserSelection.SelectedIndex = ItemChoice

        Dim CBU As New TinyUser
        CBU.Name = ""
        CBU.DisplayName = "Originator"
        CBU.UserID = -1
        ItemChoice = UC.cboUserSelection.Items.Add(CBU)
        If m_UserID = CBU.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice

        ' Add the users from the project's groups to the list

        If Not Context.Project.Groups.Filled Then
            ' Fills the project's groups only when they are not loaded yet, so reopening the
            ' screen reuses the loaded list.
            Context.Project.Groups.Fill()
        End If

        Dim GroupList As New List(Of Long)
        ' Collects the IDs of every group in the project, so the combo offers users who belong to
        ' any of those groups.
        GroupList.AddRange(From MyGroup As Group In Context.Project.Groups Select MyGroup.GroupID)
        Dim ucol As New UserCollection
        ' The collection is wired to the business layer before its filter is set and it is filled;
        ' Evaluate's name lookups follow the same order.
        Context.Business.WireCollection(ucol)
        ucol.Filter.MultiGroupID.AddRange(GroupList)
        ucol.Fill()
        For Each MyUser As User In ucol
            Dim SelectUser As New TinyUser(MyUser)
            ItemChoice = UC.cboUserSelection.Items.Add(SelectUser)
            If m_UserID = SelectUser.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice
        Next

        ' Build the list view of user items
        SetMyListView(UC)

        ' Restores the saved property by selecting the list item whose Name equals the stored key.
        ' An empty key exits on the first item, so nothing is selected. The first match ends the
        ' loop.
        For Each myItem As ListViewItem In UC.lv_UserItems.Items
            If Not m_ItemName = "" Then
                If m_ItemName = myItem.Name Then
                    UC.lv_UserItems.Focus()
                    UC.lv_UserItems.Items.Item(myItem.Index).Selected = True
                    UC.lv_UserItems.Items.Item(myItem.Index).Focused = True
                    Exit For
                End If
            Else
                Exit For
            End If
        Next

        ' These codes take the lookup value from the nested term; Evaluate returns "NOTFOUND" for
        ' them when no nested term is set.
        Dim FROMUSER_ID As New TinyUser
        FROMUSER_ID.Name = ""
        FROMUSER_ID.DisplayName = "From User ID"
        FROMUSER_ID.UserID = -5
        ItemChoice = UC.cboUserSelection.Items.Add(FROMUSER_ID)
        If m_UserID = FROMUSER_ID.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice


        Dim FROMUSERNAME As New TinyUser
        FROMUSERNAME.Name = ""
        FROMUSERNAME.DisplayName = "From Username"
        FROMUSERNAME.UserID = -6
        ItemChoice = UC.cboUserSelection.Items.Add(FROMUSERNAME)
        If m_UserID = FROMUSERNAME.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice


        Dim FROMUSERDISPLAYNAME As New TinyUser
        FROMUSERDISPLAYNAME.Name = ""
        FROMUSERDISPLAYNAME.DisplayName = "From User Display Name"
        FROMUSERDISPLAYNAME.UserID = -7
        ItemChoice = UC.cboUserSelection.Items.Add(FROMUSERDISPLAYNAME)
        If m_UserID = FROMUSERDISPLAYNAME.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice

        Dim FROMUSEREMAIL As New TinyUser
        FROMUSEREMAIL.Name = ""
        FROMUSEREMAIL.DisplayName = "From User Email"
        FROMUSEREMAIL.UserID = -8
        ItemChoice = UC.cboUserSelection.Items.Add(FROMUSEREMAIL)
        If m_UserID = FROMUSEREMAIL.UserID Then UC.cboUserSelection.SelectedIndex = ItemChoice

        ' The nested control gets its Context before its Term and UpdateText, so it can render the
        ' term against this routing context.
        UC.TermUCFromUserID.Context = Context
        UC.TermUCFromUserID.Term = m_FromUserIDTerm
        UC.TermUCFromUserID.UpdateText()

        Return UC

    End Function

    ''' <summary>
    ''' Builds three list groups. Each item's Name is the key stored in ItemName and tested by
    ''' Evaluate, and its Text becomes ItemDisplay. Property items use image index 0 and group items
    ''' use 1.
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As UserPropertyTermUC)
        Dim MyGroup1 As New ListViewGroup("Common")
        Dim MyGroup2 As New ListViewGroup("Other")
        Dim MyGroup3 As New ListViewGroup("Member Of Group (Returns True/False)")

        uc.lv_UserItems.Groups.Add(MyGroup1)
        uc.lv_UserItems.Groups.Add(MyGroup2)
        uc.lv_UserItems.Groups.Add(MyGroup3)

        Dim MyLVI As ListViewItem = SetItemInfo("UserID", "USERID", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Name", "NAME", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Display Name", "DISPLAYNAME", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Email", "EMAIL", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Admin (Returns True/False)", "ADMIN", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Out Of Office (Returns True/False)", "OUTOFOFFICE", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Address1", "ADDRESS1", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Address2", "ADDRESS2", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("City", "CITY", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("State", "STATE", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Zip", "ZIP", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Phone", "PHONE", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Fax", "FAX", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Website", "WEBSITE", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Hidden", "HIDDEN", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Status", "STATUS", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Clipboard Only", "CLIPBOARDONLY", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Password Expires", "PASSWORDEXPIRES", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Start Screen", "STARTSCREEN", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom URL", "CUSTOMURL", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 1", "Custom1", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 2", "Custom2", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 3", "Custom3", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 4", "Custom4", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 5", "Custom5", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        MyLVI = SetItemInfo("Custom 6", "Custom6", 0, MyGroup2)
        uc.lv_UserItems.Items.Add(MyLVI)

        ' Listed under "Common" although it is added after the "Other" items; its key is mixed
        ' case, like the Custom keys, and must match Evaluate.
        MyLVI = SetItemInfo("Delegate User ID", "DelegateUserID", 0, MyGroup1)
        uc.lv_UserItems.Items.Add(MyLVI)


        ' Lists the business groups, not only the project's groups. Each key is "G_" plus the
        ' group ID, so group 42 becomes "G_42", which Evaluate splits back into the ID.
        If Not Context.Business.Groups.Filled Then Context.Business.Groups.Fill()
        For Each MyGroup As Group In Context.Business.Groups
            MyLVI = SetItemInfo(MyGroup.Name, "G_" & MyGroup.GroupID.ToString, 1, MyGroup3)
            uc.lv_UserItems.Items.Add(MyLVI)
        Next

    End Sub

    ''' <summary>
    ''' Small factory that gives every list item the same four fields, so SetMyListView stays a flat
    ''' list of calls.
    ''' </summary>
    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup) As ListViewItem
        Dim lvi As New ListViewItem
        lvi.Text = text
        lvi.Name = name
        lvi.ImageIndex = imageindex
        lvi.Group = group
        Return lvi
    End Function

    ''' <summary>
    ''' The user is resolved in this order: an argument that is a User is used as is. An argument
    ''' whose text parses as a Long is loaded as a user ID, so "17" loads user 17. Otherwise the
    ''' stored m_UserID decides. After that, the item key picks the value returned. Without a
    ''' document in the context, an exception is thrown first.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)
        Dim theUser As User = Nothing

        If Context.Document Is Nothing Then
            ' Message built from resource strings plus the short description, so the failing term
            ' can be identified.
            Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String17)
        Else
            Dim inputLong As Long

            If TypeOf Argument Is User Then
                theUser = Argument
            ElseIf Argument IsNot Nothing AndAlso Long.TryParse(Argument.ToString, inputLong) Then
                theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, inputLong)
            Else
                ' "NOTFOUND" is returned as a string before any property lookup, whatever
                ' EvaluatedType reports.
                If m_UserID = 0 Then
                    Return "NOTFOUND"
                ElseIf m_UserID = -1 Then
                    ' Code -1 loads the originator of the current routed item.
                    theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.OriginatorID)
                ElseIf m_UserID = -2 Then
                    ' Code -2 loads the user of the current routed item.
                    theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.UserID)
                ElseIf (m_UserID = -3) Or (m_UserID = -9) Then

                    ' For codes -3 and -9, the forward routed items on the same route path are
                    ' loaded and sorted by RoutedItemID descending. Item 0 is then the newest, and
                    ' its ByUserID is taken. If the path has no such items, the current routed
                    ' item's ByUserID is used instead.
                    Dim CRIC As New RoutedItemCollection
                    CRIC.Filter.RoutePathID = Context.RoutedItem.RoutePathID
                    CRIC.Filter.Direction = FBEnumerations.RoutedItemDirection.Forward
                    Context.Business.GetCollection(CRIC)
                    CRIC.Sort("RoutedItemID desc")
                    If CRIC.Count > 0 Then
                        theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, CRIC.Item(0).ByUserID)
                    Else
                        theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.ByUserID)
                    End If
                ElseIf m_UserID = -4 Then
                    ' Code -4 reloads the logged-in user by ID, so the usual user object from
                    ' GetObjectItem is used.
                    theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.Business.LoggedInUser.UserID)
                ElseIf m_UserID <= -5 AndAlso m_UserID >= -8 AndAlso m_FromUserIDTerm Is Nothing Then
                    Return "NOTFOUND"
                ElseIf m_UserID = -5 Then
                    Dim parsedUserID As Integer
                    ' The nested term receives this term's context each time, because it is
                    ' evaluated with no argument and reads everything from the context.
                    m_FromUserIDTerm.Context = Context
                    Dim result As Object = m_FromUserIDTerm.Evaluate(Nothing)
#Disable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                    ' The nested result must parse as an Integer: "12" loads user 12, while "abc",
                    ' an empty value or a number beyond Integer range returns "NOTFOUND".
                    If Integer.TryParse(result, parsedUserID) Then
#Enable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                        theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, parsedUserID)
                    Else
                        Return "NOTFOUND"
                    End If
                ElseIf m_UserID = -6 Then
                    m_FromUserIDTerm.Context = Context
                    Dim result As Object = m_FromUserIDTerm.Evaluate(Nothing)
                    ' Code -6 treats the nested result as a login name. An empty result returns
                    ' "NOTFOUND". Otherwise the query is limited to a range of length 1 from
                    ' position 1, and the first match is taken.
                    If Not String.IsNullOrEmpty(result) Then
                        Dim users As New UserCollection
                        Context.Business.WireCollection(users)
                        users.Filter.RangeBegin = 1
                        users.Filter.RangeLength = 1
#Disable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                        users.Filter.Name = result
#Enable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                        users.Fill()
                        If users.Count > 0 Then
                            theUser = users(0)
                        Else
                            Return "NOTFOUND"
                        End If
                    Else
                        Return "NOTFOUND"
                    End If
                ElseIf m_UserID = -7 Then
                    m_FromUserIDTerm.Context = Context
                    Dim result As Object = m_FromUserIDTerm.Evaluate(Nothing)
                    ' Code -7 works like -6 but filters on display name.
                    If Not String.IsNullOrEmpty(result) Then
                        Dim users As New UserCollection
                        Context.Business.WireCollection(users)
                        users.Filter.RangeBegin = 1
                        users.Filter.RangeLength = 1
#Disable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                        users.Filter.DisplayName = result
#Enable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                        users.Fill()
                        If users.Count > 0 Then
                            theUser = users(0)
                        Else
                            Return "NOTFOUND"
                        End If
                    Else
                        Return "NOTFOUND"
                    End If

                ElseIf m_UserID = -8 Then
                    ' Code -8 filters on email with no empty-value check. The result goes straight
                    ' into the filter, and no match returns "NOTFOUND".
                    m_FromUserIDTerm.Context = Context
                    Dim result As Object = m_FromUserIDTerm.Evaluate(Nothing)
                    Dim users As New UserCollection
                    Context.Business.WireCollection(users)
                    users.Filter.RangeBegin = 1
                    users.Filter.RangeLength = 1
#Disable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                    users.Filter.Email = result
#Enable Warning BC42016 ' Implicit conversion from 'Object' to 'String'.
                    users.Fill()
                    If users.Count > 0 Then
                        theUser = users(0)
                    Else
                        Return "NOTFOUND"
                    End If
                Else
                    ' Positive IDs end up here, and so does any negative value not handled above,
                    ' such as -10; each is passed directly to GetObjectItem as a user ID.
                    theUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, m_UserID)

                End If
            End If
            ' Each case returns one field of the resolved user. The keys must stay in step with
            ' SetMyListView and EvaluatedType.
            Select Case m_ItemName
                Case "NAME"
                    Return theUser.Name
                Case "USERID"
                    Return theUser.UserID
                Case "DISPLAYNAME"
                    Return theUser.DisplayName
                Case "EMAIL"
                    Return theUser.Email
                Case "ADMIN"
                    Return theUser.Admin
                Case "ADDRESS1"
                    Return theUser.Address1
                Case "ADDRESS2"
                    Return theUser.Address2
                Case "CITY"
                    Return theUser.City
                Case "STATE"
                    Return theUser.State
                Case "ZIP"
                    Return theUser.Zip
                Case "PHONE"
                    Return theUser.Phone
                Case "FAX"
                    Return theUser.Fax
                Case "WEBSITE"
                    Return theUser.Website
                Case "HIDDEN"
                    Return theUser.Hidden
                Case "STATUS"
                    Return theUser.Status
                Case "CLIPBOARDONLY"
                    Return theUser.ClipboardOnly
                Case "PASSWORDEXPIRES"
                    Return theUser.PasswordExpires
                Case "STARTSCREEN"
                    Return theUser.StartScreen
                Case "CUSTOMURL"
                    Return theUser.CustomURL
                Case "OUTOFOFFICE"
                    Return theUser.OutOfOffice
                Case "Custom1"
                    Return theUser.Custom1
                Case "Custom2"
                    Return theUser.Custom2
                Case "Custom3"
                    Return theUser.Custom3
                Case "Custom4"
                    Return theUser.Custom4
                Case "Custom5"
                    Return theUser.Custom5
                Case "Custom6"
                    Return theUser.Custom6
                Case "DelegateUserID"
                    Return theUser.DelegateUserID
                Case Else
                    ' A "G_" key tests membership. The suffix is parsed as a Long, and the group
                    ' is looked up in the business cache, or loaded when it is absent. Its users
                    ' are filled, and the result is True if the resolved user's ID is among them.
                    ' If the suffix does not parse, control falls through to return the User
                    ' object.
                    If m_ItemName.StartsWith("G_") Then
                        Dim id As Long
                        If Long.TryParse(m_ItemName.Substring(2), id) Then
                            Dim tempGroup As Group = Context.Business.Groups.FindGroup(id)
                            If tempGroup Is Nothing Then
                                tempGroup = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, id)
                            End If
                            ' The group's members are filled on every evaluation, so membership
                            ' reflects the data at call time.
                            tempGroup.Users.Fill()
                            Dim tempUser As User = tempGroup.Users.FindUser(theUser.UserID)
                            If tempUser IsNot Nothing Then
                                Return True
                            Else
                                Return False
                            End If
                        End If
                    End If
            End Select
        End If

        ' Reached for keys that no case handles, such as "Not Set", so the caller receives the
        ' User object itself.
        Return theUser

    End Function

    ''' <summary>
    ''' Mirrors the keys in Evaluate so rule editors know how to compare the result: IDs and status
    ''' are numeric, flags and "G_" membership are Boolean, and the password expiry is a date. Any
    ''' new key added to Evaluate needs a matching case here.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' Unknown items default to String
        Select Case m_ItemName
            Case "NAME"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "USERID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "DISPLAYNAME"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "EMAIL"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "ADMIN"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
            Case "ADDRESS1"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "ADDRESS2"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "CITY"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "STATE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "ZIP"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "PHONE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "FAX"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "WEBSITE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "HIDDEN"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
            Case "STATUS"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "CLIPBOARDONLY"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
            Case "PASSWORDEXPIRES"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "STARTSCREEN"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "CUSTOMURL"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "OUTOFOFFICE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
            Case "Custom1"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "Custom2"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "Custom3"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "Custom4"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "Custom5"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "Custom6"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "DelegateUserID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case Else
                If m_ItemName.StartsWith("G_") Then
                    Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean
                Else
                    Return FBEnumerations.RoutingRuleTermEvaluationType.String
                End If
        End Select
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_ReassignToUser
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a Property of the selected User."
        End Get
    End Property

    ''' <summary>
    ''' Also passed to ValidateContext and placed in Evaluate's exception text.
    ''' </summary>
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "User Property"
        End Get
    End Property

    ''' <summary>
    ''' Gives "User Property : Email" after that item is saved; before any save the display field is
    ''' Nothing, so only the prefix shows.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("User Property : {0}", m_ItemDisplay)
    End Function

    ''' <summary>
    ''' Always accepts the term and leaves message unchanged; an unset key or user is handled by
    ''' Evaluate's fallbacks.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

#Region "Export Structures(Placed in support file)"
    ''' <summary>
    ''' Loads the full user for the stored ID into MyUser, so the import side can match that user by
    ''' name.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        MyUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, m_UserID)
    End Sub

    ''' <summary>
    ''' Does nothing when MyUser's name is empty, and expects MyUser to be set before it runs. A
    ''' user missing from the project adds a Group-type error if the user exists elsewhere, or a
    ''' User-type error if not. The logged-in user's admin flag goes into each error. A user found
    ''' in the project has its ID looked up by name and copied into both MyUser and the stored ID.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If Not MyUser.Name = "" Then
            Dim CurrentUsers As Dictionary(Of Long, String) = StencilFunctions.UsersInProject(Context)
            If Not CurrentUsers.ContainsValue(MyUser.Name) Then
                If StencilFunctions.CheckUserExists(MyUser.Name, Context) Then
                    lineItems.Add(New ImportErrorLineItem(String.Format("User ""{0}"" is not in this project", MyUser.Name), ImportErrorLineItem.ErrorType.Group, di_Guid, MyUser.Name, Context.Business.LoggedInUser.Admin))
                Else
                    lineItems.Add(New ImportErrorLineItem(String.Format("Could not find User ""{0}""", MyUser.Name), ImportErrorLineItem.ErrorType.User, di_Guid, MyUser.Name, Context.Business.LoggedInUser.Admin))
                End If
            Else
                ' Loads through GetCollection with a name filter; the first user with that name
                ' supplies the ID used on this system.
                Dim c As New UserCollection
                c.Filter.Name = MyUser.Name
                Context.Business.GetCollection(c)
                If Not c.Count <= 0 Then
                    Dim m As User = c(0)
                    If Not m Is Nothing Then
                        MyUser.UserID = m.UserID
                        m_UserID = m.UserID
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on User or Group errors that IsMeCheck ties to this term's user name. MyUser is
    ''' then reloaded from the resolved ID, and that ID becomes the stored user ID.
    ''' </summary>
    Public Sub ImportResolveRequest(ByVal lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If lineItem.ErrType = ImportErrorLineItem.ErrorType.User Or lineItem.ErrType = ImportErrorLineItem.ErrorType.Group Then
            If lineItem.IsMeCheck(lineItem.ErrType, MyUser.Name) Then
                MyUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID)
                m_UserID = lineItem.ResolvedID
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
