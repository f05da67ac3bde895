' Returns one property of a chosen user to the routing rules, or True/False for whether that user
' is a member of a given group. ConfigScreen builds an editor control with special user choices
' (negative IDs), the users of every project group and a list of property keys. ConfigSave reads
' those selections back into m_ItemName, m_ItemDisplay, m_UserID and m_FromUserIDTerm. Evaluate
' finds the user from its argument or from m_UserID and picks the value by m_ItemName, and
' EvaluatedType reports the result type from the same key. ExportRequest stores the user in MyUser
' so that import can map it back to a local user ID by name.
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports DiagramDesigner


Namespace Conditions
Public Class OEM_UserPropertyTerm
    Inherits Term
    Implements IARR_ExportImport

    ''' <summary>
    ''' Key of the selected list item, such as "EMAIL" or "G_" plus a group ID. It is "Not Set" when
    ''' nothing was chosen, and it drives both Evaluate and EvaluatedType.
    ''' </summary>
    Private m_ItemName As String
    ''' <summary>
    ''' Text of the selected list item, used only by ToString.
    ''' </summary>
    Private m_ItemDisplay As String
    ''' <summary>
    ''' Positive values are real user IDs; -1 to -5 are the special choices added in ConfigScreen
    ''' and resolved in Evaluate.
    ''' </summary>
    Private m_UserID As Long 'See "tinyuser" below i.e.Dim t As New TinyUser() t.UserID 
    ''' <summary>
    ''' Set by ExportRequest and the import methods; Evaluate never reads it.
    ''' </summary>
    Private m_User As User

    'TERM (This is only used in the rules engine during saving)
    Private m_FromUserIDTerm As Term

    '**MAKE SURE Serializable object is called with Try/Catch***

    Public Sub New()
    End Sub

    Public Property ItemName() As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal Value As String)
            m_ItemName = Value
        End Set
    End Property

    Public Property ItemDisplay() As String
        Get
            Return m_ItemDisplay
        End Get
        Set(ByVal Value As String)
            m_ItemDisplay = Value
        End Set
    End Property

    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = Value
        End Set
    End Property

    Public Property MyUser() As User
        Get
            Return m_User
        End Get
        Set(ByVal Value As User)
            m_User = Value
        End Set
    End Property

    ''' <summary>
    ''' Tells XmlSerializer to serialize this Term-typed property through TermSerializer.
    ''' </summary>
    <XmlElement(Type:=GetType(TermSerializer))> _
    Public Property FromUserIDTerm() As Term
        Get
            Return m_FromUserIDTerm
        End Get
        Set(ByVal Value As Term)
            m_FromUserIDTerm = Value
        End Set
    End Property

    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

        ValidateContext(Me.ShortDescription)

        ' CType throws InvalidCastException if the control was not built by ConfigScreen.
        Dim UserPropUC As UserPropertyTermUC = CType(UC, UserPropertyTermUC)

        ' Only the first selected item is kept, even if the list view allows more than one.
        If UserPropUC.lv_UserItems.SelectedItems.Count > 0 Then
            Me.m_ItemName = UserPropUC.lv_UserItems.SelectedItems(0).Name
            Me.m_ItemDisplay = UserPropUC.lv_UserItems.SelectedItems(0).Text
        Else
            ' "Not Set" matches no key and does not start with "G_", so Evaluate returns Nothing
            ' and EvaluatedType returns String.
            Me.m_ItemName = "Not Set"
            Me.m_ItemDisplay = "Not Set"
        End If

        ' With no combo selection, m_UserID keeps its earlier value, which is 0 on a new term.
        If UserPropUC.cboUserSelection.SelectedItem IsNot Nothing Then

            Dim u As TinyUser = CType(UserPropUC.cboUserSelection.SelectedItem, TinyUser)

            'GROUP User = Whatever the selection or current user ID if not a special value.
            Me.m_UserID = u.UserID

        End If

        ' An empty term in the editor does not clear a term that was already saved.
        If UserPropUC.TermUCFromUserID.Term IsNot Nothing Then
            m_FromUserIDTerm = UserPropUC.TermUCFromUserID.Term
        End If

        Return True

    End Function
    ''' <summary>
    ''' Each combo entry is compared with m_UserID as it is added, so the saved choice comes back
    ''' selected. A user in two groups is added once per group and the later entry wins, e.g. user 7
    ''' in groups A and B ends with the B copy selected.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

        Dim UserPropUC As New UserPropertyTermUC
        ValidateContext(Me.ShortDescription)

        Dim index As Integer

        'Add special users
        Dim t As New TinyUser
        ' An empty Name keeps TinyUser.ToString from adding a bracketed name.
        t.Name = ""
        t.DisplayName = "Currently Logged In User"
        t.UserID = -4
        index = UserPropUC.cboUserSelection.Items.Add(t)
        If Me.m_UserID = t.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

        Dim t2 As New TinyUser
        t2.Name = ""
        t2.DisplayName = "Assigned User"
        t2.UserID = -2
        index = UserPropUC.cboUserSelection.Items.Add(t2)
        If Me.m_UserID = t2.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

        Dim t3 As New TinyUser
        t3.Name = ""
        t3.DisplayName = "Assigned By User"
        t3.UserID = -3
        index = UserPropUC.cboUserSelection.Items.Add(t3)
        If Me.m_UserID = t3.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

        Dim t4 As New TinyUser
        t4.Name = ""
        t4.DisplayName = "Originator"
        t4.UserID = -1
        index = UserPropUC.cboUserSelection.Items.Add(t4)
        If Me.m_UserID = t4.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

        'Fill user list
        If Not Context.Project.Groups.Filled Then
            Context.Project.Groups.Fill()
        End If

        For Each g As Group In Context.Project.Groups
            If Not g.Users.Filled Then g.Users.Fill()
            For Each u As User In g.Users

                Dim t5 As New TinyUser(u)
                index = UserPropUC.cboUserSelection.Items.Add(t5)
                If Me.m_UserID = t5.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

            Next
        Next

        ' The list view must be filled before the search below can reselect the saved item.
        SetMyListView(UserPropUC)

        'Find user item
        For Each item As System.Windows.Forms.ListViewItem In UserPropUC.lv_UserItems.Items
            ' An empty key stops at the first item with nothing selected; "Not Set" matches no
            ' item, so nothing is selected either.
            If Me.m_ItemName <> "" Then
                If m_ItemName = item.Name Then
                    UserPropUC.lv_UserItems.Focus()
                    UserPropUC.lv_UserItems.Items(item.Index).Selected = True
                    UserPropUC.lv_UserItems.Items(item.Index).Focused = True
                    Exit For
                End If
            Else
                Exit For
            End If
        Next

        'Add network user
        Dim tFromUser As New TinyUser
        ' Added after all group users, so "From User ID" is the last combo entry.
        tFromUser.Name = ""
        tFromUser.DisplayName = "From User ID"
        tFromUser.UserID = -5
        index = UserPropUC.cboUserSelection.Items.Add(tFromUser)
        If Me.m_UserID = tFromUser.UserID Then UserPropUC.cboUserSelection.SelectedIndex = index

        ' Context is set before Term and UpdateText so the nested control can describe the term.
        UserPropUC.TermUCFromUserID.Context = Context
        UserPropUC.TermUCFromUserID.Term = Me.m_FromUserIDTerm
        UserPropUC.TermUCFromUserID.UpdateText()

        Return UserPropUC
    End Function

    ''' <summary>
    ''' Offers six fixed keys plus one "G_" key per business group. Evaluate accepts more keys, such
    ''' as ADDRESS1, which are reachable only by setting ItemName directly. Groups here come from
    ''' Context.Business, while the user combo uses Context.Project.
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As UserPropertyTermUC)

        Dim lgroupCommon As New System.Windows.Forms.ListViewGroup("Common")
        Dim lgroupGroup As New System.Windows.Forms.ListViewGroup("Member Of Group (Returns True/False)")
        uc.lv_UserItems.Groups.Add(lgroupCommon)
        uc.lv_UserItems.Groups.Add(lgroupGroup)

        Dim item As System.Windows.Forms.ListViewItem

        'User Info
        item = SetItemInfo("UserID", "USERID", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)
        item = SetItemInfo("Name", "NAME", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)
        item = SetItemInfo("Display Name", "DISPLAYNAME", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)
        item = SetItemInfo("Email", "EMAIL", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)
        item = SetItemInfo("Admin (Returns True/False)", "ADMIN", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)
        item = SetItemInfo("Out Of Office (Returns True/False)", "OUTOFOFFICE", 0, lgroupCommon)
        uc.lv_UserItems.Items.Add(item)

        If Not Context.Business.Groups.Filled Then
            Context.Business.Groups.Fill()
        End If

        For Each g As Group In Context.Business.Groups
            ' Group items use image index 1 and a key of "G_" plus the ID, e.g. group 12 gives
            ' "G_12".
            item = SetItemInfo(g.Name, "G_" & g.GroupID.ToString, 1, lgroupGroup)
            uc.lv_UserItems.Items.Add(item)
        Next

    End Sub
    ''' <summary>
    ''' Name holds the key that ConfigSave stores in m_ItemName, and Text holds the label stored in
    ''' m_ItemDisplay.
    ''' </summary>
    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As System.Windows.Forms.ListViewGroup) As System.Windows.Forms.ListViewItem
        Dim item As New System.Windows.Forms.ListViewItem()
        item.Text = text
        item.Name = name
        item.ImageIndex = imageindex
        item.Group = group
        Return item
    End Function
    ''' <summary>
    ''' The argument takes priority over the saved choice. A User argument is used as is. A non-null
    ''' argument whose text parses as a Long is fetched as a user ID, e.g. "42" loads user 42, even
    ''' when m_UserID holds a special value. Only otherwise does m_UserID decide.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal Argument As Object) As Object

        ValidateContext(Me.ShortDescription)

        ' A document is required even for branches that never read it.
        If Context.Document Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String17)
        End If

        Dim u As User = Nothing
        Dim uid As Long


        If TypeOf Argument Is User Then
            'Used by group user term i.e. Group Query Term
            u = CType(Argument, User)

        ElseIf Argument IsNot Nothing AndAlso Long.TryParse(Argument.ToString, uid) Then
            'Dynamic User property for group user term i.e. Group Query Term
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, uid), User)

        ElseIf m_UserID = -1 Then
            'Originator
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.OriginatorID), User)
        ElseIf m_UserID = -2 Then
            'Assigned User
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.UserID), User)
        ElseIf m_UserID = -3 Then
            'By User
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.ByUserID), User)
        ElseIf m_UserID = -4 Then
            'Logged in User
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.Business.LoggedInUser.UserID), User)
        ElseIf m_UserID = -5 Then
            'Network User ID Term
            Dim fromUserID As Integer
            Dim result As Object
            ' Without a nested term there is no user to load, so the string "NOTFOUND" is returned
            ' instead of a property value.
            If m_FromUserIDTerm Is Nothing Then Return "NOTFOUND"
            ' The nested term is evaluated with this term's context and no argument.
            m_FromUserIDTerm.Context = Me.Context
            result = m_FromUserIDTerm.Evaluate(Nothing)
            ' A result of "15" loads user 15; a non-integer result such as "abc" returns
            ' "NOTFOUND".
            If Integer.TryParse(result, fromUserID) Then
                u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, fromUserID), User)
            Else
                Return "NOTFOUND"
            End If


        Else
            ' Any other value, including 0 on a term never saved with a user, is looked up
            ' directly as a user ID.
            u = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Me.m_UserID), User)

        End If

        ' Keys are matched as exact, case-sensitive strings, and each case returns that user
        ' property as is.
        Select Case Me.m_ItemName

            Case "NAME"
                Return u.Name
            Case "USERID"
                Return u.UserID
            Case "DISPLAYNAME"
                Return u.DisplayName
            Case "EMAIL"
                Return u.Email
            Case "ADMIN"
                Return u.Admin
            Case "ADDRESS1"
                Return u.Address1
            Case "ADDRESS2"
                Return u.Address2
            Case "CITY"
                Return u.City
            Case "STATE"
                Return u.State
            Case "ZIP"
                Return u.Zip
            Case "PHONE"
                Return u.Phone
            Case "FAX"
                Return u.Fax
            Case "WEBSITE"
                Return u.Website
            Case "HIDDEN"
                Return u.Hidden
            Case "STATUS"
                Return u.Status
            Case "CLIPBOARDONLY"
                Return u.ClipboardOnly
            Case "PASSWORDEXPIRES"
                Return u.PasswordExpires
            Case "STARTSCREEN"
                Return u.StartScreen
            Case "CUSTOMURL"
                Return u.CustomURL
            Case "OUTOFOFFICE"
                Return u.OutOfOffice

            Case Else
                'Handle dynamic group items
                If m_ItemName.StartsWith("G_") Then
                    Dim groupID As Long
                    ' For "G_12" the text after the two-character prefix is "12", so groupID is
                    ' 12. A non-numeric suffix falls through to False.
                    If Long.TryParse(m_ItemName.Substring(2), groupID) Then
                        ' The cached business group list is checked first, and a fetch by ID is
                        ' used only when the group is not there.
                        Dim g As Group = Context.Business.Groups.FindGroup(groupID)
                        If g Is Nothing Then
                            g = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, groupID), Group)
                        End If
                        If g Is Nothing Then Return False

                        ' Members are refilled on each evaluation, whereas ConfigScreen fills a
                        ' collection only when it is not yet filled.
                        g.Users.Fill()
                        Dim u1 As User = g.Users.FindUser(u.UserID)
                        If u1 IsNot Nothing Then
                            Return True
                        End If
                    End If
                    Return False

                End If

        End Select


        ' Reached only for keys that match no case and lack the "G_" prefix, such as "Not Set".
        Return Nothing
    End Function
    ''' <summary>
    ''' The key list mirrors the one in Evaluate; adding a key to one without the other makes the
    ''' reported type disagree with the returned value. "G_" keys report Boolean and unknown keys
    ''' report String.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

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
            Case Else
                If m_ItemName.StartsWith("G_") Then Return FBEnumerations.RoutingRuleTermEvaluationType.Boolean

        End Select


        Return FBEnumerations.RoutingRuleTermEvaluationType.String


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
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "User Property"
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' A saved Email item shows as "User Property : Email".
        Return String.Format("User Property : {0}", Me.m_ItemDisplay)

    End Function
    Public Overrides Function Validate(ByRef message As System.String) As Boolean
        ' Always reports valid and leaves message unchanged.
        Return True
    End Function

#Region " Handle Serialization Issues "

    ''' <summary>
    ''' Lightweight combo entry that carries only the user fields ConfigScreen and ConfigSave need;
    ''' the combo shows its ToString text.
    ''' </summary>
    Public Class TinyUser

        Public DisplayName As String
        Public Name As String
        Public UserID As Long


        Public Overrides Function ToString() As String

            ' DisplayName "Sales Lead" with Name "slead" shows as "Sales Lead(slead)". The name is
            ' left out when it is blank or equals the display name after trimming and ignoring
            ' case. IIf evaluates both branches before choosing.
            Return DisplayName & IIf(Name.Trim.ToUpper <> DisplayName.Trim.ToUpper And Name.Trim.Length > 0, "(" & Name & ")", "")

        End Function

        Public Sub New(ByVal u As User)
            DisplayName = u.DisplayName
            Name = u.Name
            UserID = u.UserID
        End Sub

        ''' <summary>
        ''' Used for the special entries, whose fields are set one by one.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class

#End Region

#Region "Import/Export"
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        ' Captures the user behind m_UserID so that its name travels with the export.
        Me.MyUser = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, m_UserID), User)
    End Sub
    ''' <summary>
    ''' Does nothing when no user was exported or its name is blank. If the name is not among this
    ''' project's users, an error line is recorded that tells a user missing from the server apart
    ''' from one that exists but is outside the project, and m_UserID is left for
    ''' ImportResolveRequest. If the name is found, the ID of the first user returned by a name
    ''' filter is written to both MyUser and m_UserID.
    ''' </summary>
    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        Dim dict As Dictionary(Of Long, String)
        If MyUser Is Nothing OrElse MyUser.Name = "" Then Exit Sub
        dict = StencilFunctions.UsersInProject(Me.Context)
        If Not dict.ContainsValue(MyUser.Name) Then
            If Not StencilFunctions.CheckUserExists(MyUser.Name, Me.Context) Then
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem($"Could not find User ""{MyUser.Name}""", DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.DoesNotExist_onServer, di_Guid, MyUser.Name, Me.Context.Business.LoggedInUser.Admin))
                Exit Sub
            Else
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem($"User ""{MyUser.Name}"" is not in this project", DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.NotInProject_onServer, di_Guid, MyUser.Name, Me.Context.Business.LoggedInUser.Admin))
                Exit Sub
            End If
        Else
            Dim users = New UserCollection()
            users.Filter.Name = MyUser.Name
            Me.Context.Business.GetCollection(users)
            If users.Count > 0 Then
                Dim foundUser = users(0)
                If foundUser IsNot Nothing Then
                    MyUser.UserID = foundUser.UserID
                    m_UserID = foundUser.UserID
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the two user error types, and only when the line item refers to this term's
    ''' user name. The resolved ID is loaded, and m_UserID changes only if that load returns a user.
    ''' </summary>
    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.DoesNotExist_onServer Or lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.NotInProject_onServer Then
            If MyUser IsNot Nothing AndAlso lineItem.IsMeCheck(lineItem.ErrType, MyUser.Name) Then
                MyUser = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID), User)
                If MyUser IsNot Nothing Then m_UserID = MyUser.UserID
            End If
        End If
    End Sub
#End Region
End Class
End Namespace
