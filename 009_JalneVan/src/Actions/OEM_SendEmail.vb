' Configures and runs a workflow action that sends an email for a routed item. The recipient,
' sender, subject and body are held as condition terms and evaluated against the action's Context
' at run time. ConfigScreen fills an editor control from the stored settings, and ConfigSave
' copies the edited values back. Execute evaluates the terms, turns users, groups and strings into
' a semicolon-separated address list, and picks a send path; on routes whose parent type is
' AutoReport it runs the stored report and mails it as a CSV or PDF attachment built by the export
' helpers at the end. The export and import members pass those requests on to whichever terms
' support them.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Xml.Serialization

Namespace Actions

    ''' <summary>
    ''' Send an Email
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OEM_SendEmail
        Inherits Action
        Implements IARR_ExportImport

        ''' <summary>
        ''' Display title for the action; ConfigScreen and ConfigSave move it to and from the
        ''' editor's title box.
        ''' </summary>
        Private m_Title As String
        Private m_FromEmail As Conditions.Term
        Private m_ToEmail As Conditions.Term
        Private m_Subject As Conditions.Term
        Private m_Body As Conditions.Term
        ''' <summary>
        ''' Texts of the list items ticked in the editor, which are project field names or fixed
        ''' labels such as "Routed Date". A non-empty list switches Execute to the template body.
        ''' </summary>
        Private m_IncludeItems As List(Of String)
        Private m_DiagnosticLevel As Integer
        Private m_IsHtml As Boolean = False
        ''' <summary>
        ''' When True, Execute sends the composed message in one call that passes IsHtml and this
        ''' flag, and skips the AutoReport and directory route paths.
        ''' </summary>
        Private m_IsDiagnostics As Boolean = False
        ''' <summary>
        ''' Attachment format used when an AutoReport route mails m_Report.
        ''' </summary>
        Private m_ReportFormat As ReportType
        Private m_RouteType As FBEnumerations.RouteType
        Private m_attachDivider As JalneVan.Conditions.Term
        Private m_docSelectType As FBEnumerations.DocsInDivider
        Private m_attachRoutedDoc As Boolean
        ''' <summary>
        ''' Report run on AutoReport routes; parameters with date tags are recomputed before each
        ''' run.
        ''' </summary>
        Private m_Report As Report

        'Error Notification
        Private m_SendErrorNotification As Boolean
        ''' <summary>
        ''' Receives the notice when a report result has more than 1250 rows. It is used only if
        ''' m_SendErrorNotification is True and the address passes IsValidEmail.
        ''' </summary>
        Private m_ErrorNotificationAddress As String

        Public Property Title() As String
            Get
                Return m_Title
            End Get
            Set(ByVal Value As String)
                m_Title = Value
            End Set
        End Property

        ''' <summary>
        ''' Each Term property is XML-serialized with TermSerializer as the element type. Execute
        ''' sets Context on a term before calling Evaluate, so a stored term carries no context of
        ''' its own.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property FromEmail() As Conditions.Term
            Get

                Return m_FromEmail
            End Get
            Set(ByVal value As Conditions.Term)
                m_FromEmail = value
            End Set
        End Property

        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property ToEmail() As Conditions.Term
            Get
                Return m_ToEmail
            End Get
            Set(ByVal value As Conditions.Term)
                m_ToEmail = value
            End Set
        End Property

        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property Subject() As Conditions.Term
            Get
                Return m_Subject
            End Get
            Set(ByVal value As Conditions.Term)
                m_Subject = value
            End Set
        End Property

        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property Body() As Conditions.Term
            Get
                Return m_Body
            End Get
            Set(ByVal value As Conditions.Term)
                m_Body = value
            End Set
        End Property

        Public Property IncludeItems() As List(Of String)
            Get
                Return m_IncludeItems
            End Get
            Set(ByVal value As List(Of String))
                m_IncludeItems = value
            End Set
        End Property

        Public Property DiagnosticLevel() As Integer
            Get
                Return m_DiagnosticLevel
            End Get
            Set(ByVal value As Integer)
                m_DiagnosticLevel = value
            End Set
        End Property

        Public Property IsHtml() As Boolean
            Get
                Return m_IsHtml
            End Get
            Set(ByVal value As Boolean)
                m_IsHtml = value
            End Set
        End Property

        Public Property IsDiagnostics() As Boolean
            Get
                Return m_IsDiagnostics
            End Get
            Set(ByVal value As Boolean)
                m_IsDiagnostics = value
            End Set
        End Property
        Public Property ReportFormat() As ReportType
            Get
                Return m_ReportFormat
            End Get
            Set(ByVal value As ReportType)
                m_ReportFormat = value
            End Set
        End Property

        Public Property RouteType() As FBEnumerations.RouteType
            Get
                Return m_RouteType
            End Get
            Set(ByVal value As FBEnumerations.RouteType)
                m_RouteType = value
            End Set
        End Property

        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property AttachDivider() As Conditions.Term
            Get
                Return m_attachDivider
            End Get
            Set(ByVal value As Conditions.Term)
                m_attachDivider = value
            End Set
        End Property
        Public Property DocSelectType() As FBEnumerations.DocsInDivider
            Get
                Return m_docSelectType
            End Get
            Set(ByVal value As FBEnumerations.DocsInDivider)
                m_docSelectType = value
            End Set
        End Property
        Public Property AttachRoutedDoc() As Boolean
            Get
                Return m_attachRoutedDoc
            End Get
            Set(ByVal value As Boolean)
                m_attachRoutedDoc = value
            End Set
        End Property
        Public Property FBReport() As Report
            Get
                Return m_Report
            End Get
            Set(ByVal value As Report)
                m_Report = value
            End Set
        End Property

        Public Property SendErrorNotification() As Boolean
            Get
                Return m_SendErrorNotification
            End Get
            Set(ByVal value As Boolean)
                m_SendErrorNotification = value
            End Set
        End Property

        Public Property ErrorNotificationAddress() As String
            Get
                Return m_ErrorNotificationAddress
            End Get
            Set(ByVal value As String)
                m_ErrorNotificationAddress = value
            End Set
        End Property

        ''' <summary>
        ''' Copies the editor's values into the fields. The cast fails if UC is not an
        ''' OEM_SendEmailUC, so UC must be the control that ConfigScreen returned. Returns True
        ''' whenever it completes.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean
            ValidateContext(ShortDescription)

            Dim SendEmailUC As OEM_SendEmailUC
            SendEmailUC = CType(UC, OEM_SendEmailUC)

            m_Title = SendEmailUC.txtTitle.Text
            m_FromEmail = SendEmailUC.TermUCFrom.Term
            m_ToEmail = SendEmailUC.TermUCTo.Term
            m_Subject = SendEmailUC.TermUCSubject.Term
            m_Body = SendEmailUC.TermUCBody.Term

            ' The list is created when missing and then emptied. After this block it holds exactly
            ' the texts of the checked items, in list order. With nothing checked it is empty,
            ' which makes Execute send the evaluated body unchanged.
            If m_IncludeItems Is Nothing Then
                m_IncludeItems = New List(Of String)
                m_IncludeItems.Add("")
            End If
            m_IncludeItems.Clear()
            For Each lvItem As ListViewItem In SendEmailUC.lv_IncludedItems.Items
                If lvItem.Checked Then
                    m_IncludeItems.Add(lvItem.Text)
                End If
            Next


            Return True
        End Function

        ''' <summary>
        ''' Builds a fresh editor control from the stored settings. A missing From, Subject or Body
        ''' term leaves the editor's default in place, while a missing To term is defaulted from the
        ''' settings.
        ''' </summary>
        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            ValidateContext(ShortDescription)

            'Initialize d_SendEmailUC from scratch or precious values entered
            Dim SendEmailUC As New OEM_SendEmailUC

            SendEmailUC.txtTitle.Text = m_Title
            SendEmailUC.Label4.Text = String.Format("Description: {0}", LongDescription)

            'Add default to AdminEmails from Settings TABLE
            If m_ToEmail IsNot Nothing Then
                SendEmailUC.TermUCTo.Term = m_ToEmail
            Else
                Dim newTerm As New Conditions.LiteralTerm
                If Not Context.Business.Settings.Filled Then Context.Business.Settings.Fill()
                If Not String.IsNullOrEmpty(Context.Business.Settings.GetPropertyValue("AdminEmails")) Then
                    Dim defaultMail() As String = Context.Business.Settings.GetPropertyValue("AdminEmails").Split(New Char() {";"c})
                    newTerm.LiteralValue = defaultMail(0)
                    SendEmailUC.TermUCTo.Term = newTerm
                End If

            End If
            If m_FromEmail IsNot Nothing Then SendEmailUC.TermUCFrom.Term = m_FromEmail
            If m_Subject IsNot Nothing Then SendEmailUC.TermUCSubject.Term = m_Subject
            If m_Body IsNot Nothing Then SendEmailUC.TermUCBody.Term = m_Body


            ' Each term control gets the action's Context so field and variable choices can be
            ' resolved while editing.
            SendEmailUC.TermUCFrom.Context = Context
            SendEmailUC.TermUCTo.Context = Context
            SendEmailUC.TermUCSubject.Context = Context
            SendEmailUC.TermUCBody.Context = Context


            ' Runs after the other controls are set; it fills the include list and ticks the saved
            ' items.
            FillListViewItems(SendEmailUC)

            Return SendEmailUC
        End Function

        ''' <summary>
        ''' Sends the message for the current routed item and returns Normal on every path that does
        ''' not throw. Subject, Body and ToEmail must be set, while FromEmail may be missing.
        ''' Failures are logged through Error_EventCall and then rethrown or wrapped.
        ''' </summary>
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            ValidateContext(ShortDescription)

            ' A routed item is required because the template replacements and the AutoReport path
            ' read it.
            If Context.RoutedItem Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 + "-" + My.Resources.Routing_Rules_String39 + ": " + My.Resources.Routing_Rules_String19)

            ' Settings are loaded on demand before anything below reads them.
            If Not Context.Business.Settings.Filled Then Context.Business.Settings.Fill()

            ' A User term yields its Email and a non-blank string yields itself. Anything else,
            ' such as a blank string, a missing term or another object type, falls back to the
            ' business's do-not-reply address.
            Dim FromEmailAddress As String
            If m_FromEmail IsNot Nothing Then
                m_FromEmail.Context = Context
                Dim sender As Object = m_FromEmail.Evaluate(Nothing)
                If TypeOf sender Is User Then
                    FromEmailAddress = CType(sender, User).Email
                ElseIf TypeOf sender Is String AndAlso Not String.IsNullOrWhiteSpace(CStr(sender)) Then
                    FromEmailAddress = sender.ToString
                Else
                    FromEmailAddress = Context.Business.DoNotReplyEmailAddress
                End If

            Else
                FromEmailAddress = Context.Business.DoNotReplyEmailAddress
            End If

            m_Subject.Context = Context
            Dim Subject As String = CStr(m_Subject.Evaluate(Nothing))

            m_Body.Context = Context
            Dim msgBody As String = CStr(m_Body.Evaluate(Nothing))
            ' Default bodies are the stencil template and a plain-text template. Both are replaced
            ' by the evaluated body unless the template mode below applies.
            Dim EmailBody As String = My.Resources.SendEmailStencilTemplate
            Dim plainBody As String = My.Resources.CustomEmailPlainText

            If m_IncludeItems IsNot Nothing Then
                ' There are two body modes. With at least one include item and a subject that does
                ' not contain "JalneVan Automation", the message is built from the stencil template
                ' and the custom body and item list are recorded on the route step. Otherwise the
                ' evaluated body is sent unchanged as both the HTML and the plain text.
                If m_IncludeItems.Count <> 0 AndAlso Not Subject.Contains("JalneVan Automation") Then
                    ' The user passed to the replacements is the one who routed the item, looked
                    ' up by its ByUserID.
                    Dim sendingUser As User = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.RoutedItem.ByUserID), User)

                    ' A Custom_Email property on the route step carries two child properties: the
                    ' evaluated body, and the include items joined with commas, for example
                    ' "Routed Date,Invoice No".
                    Dim properties As ExtendedProperty = Context.RouteStep.ExtendedProperties.AddNew()
                    properties.PropertyKey = "Custom_Email"
                    properties.PropertyValue = "TRUE"

                    Dim cbody As ExtendedProperty = properties.ExtendedProperties.AddNew()
                    cbody.PropertyKey = "Custom_Email_Body"
                    cbody.PropertyValue = msgBody

                    Dim includes As ExtendedProperty = properties.ExtendedProperties.AddNew()
                    includes.PropertyKey = "Custom_Email_Includes"
                    includes.PropertyValue = String.Join(",", m_IncludeItems)

                    ' StandardStringReplacements receives the template strings with the project,
                    ' file, document, route, step, item, routing user and subject. The EmailBody
                    ' and plainBody passed here are the strings sent later.
                    Context.Business.StandardStringReplacements(EmailBody, Context.Project, Context.File, Context.Document, Context.Route, Context.RouteStep, Context.RoutedItem, sendingUser, Subject, plainBody)
                Else
                    EmailBody = msgBody
                    plainBody = msgBody
                End If
            Else
                EmailBody = msgBody
                plainBody = msgBody
            End If


            ' Turns whatever the To term evaluates to into one semicolon-separated string. The
            ' first matching type test wins.
            m_ToEmail.Context = Context
            Dim Recipient As Object = m_ToEmail.Evaluate(Nothing)
            Dim ToEmailAddress As String

            ' A mixed list may hold users, groups and strings; other element types are skipped.
            ' Group members are added only when their email is not already present, but direct
            ' users and strings are added as they come. For [user a@x, group {a@x, b@x}, "c@x"]
            ' the result is "a@x;b@x;c@x".
            If TypeOf Recipient Is List(Of Object) Then
                Dim digObj As List(Of Object) = CType(Recipient, List(Of Object))
                Dim outlist As New List(Of String)
                For Each singleObj As Object In digObj
                    If TypeOf singleObj Is User Then
                        outlist.Add(CType(singleObj, User).Email)
                    ElseIf TypeOf singleObj Is Group Then
                        Dim sGroup As Group = CType(singleObj, Group)
                        ' Setting the filter before GetCollection loads only that group's members
                        ' into its Users collection.
                        sGroup.Users.Filter.GroupID = sGroup.ID
                        Context.Business.GetCollection(sGroup.Users)
                        For Each singleU As User In sGroup.Users
                            If outlist.Where(Function(x) x = singleU.Email).Count = 0 Then
                                outlist.Add(singleU.Email)
                            End If
                        Next
                    ElseIf TypeOf singleObj Is String Then
                        outlist.Add(singleObj.ToString)
                    End If
                Next
                ToEmailAddress = String.Join(";", outlist.ToArray)

            ElseIf TypeOf Recipient Is List(Of String) Then
                Dim digStr As List(Of String) = CType(Recipient, List(Of String))
                ToEmailAddress = String.Join(";", digStr.ToArray)

            ElseIf TypeOf Recipient Is List(Of User) Then
                Dim digUsr As List(Of User) = CType(Recipient, List(Of User))
                ToEmailAddress = String.Join(";", digUsr.Select(Function(u) u.Email).ToArray)

            ElseIf TypeOf Recipient Is User Then
                Dim singUsr As User = CType(Recipient, User)
                ToEmailAddress = singUsr.Email

            ElseIf TypeOf Recipient Is List(Of Group) Then
                ' For a list of groups, members are collected as User objects and de-duplicated by
                ' UserID, so someone in two groups is addressed once.
                Dim sGroup As List(Of Group) = CType(Recipient, List(Of Group))
                Dim outlist As New List(Of User)

                For Each grp As Group In sGroup

                    grp.Users.Filter.GroupID = grp.GroupID
                    Context.Business.GetCollection(grp.Users)
                    For Each singleU As User In grp.Users
                        If outlist.Where(Function(x) x.UserID = singleU.UserID).Count = 0 Then
                            outlist.Add(singleU)
                        End If
                    Next
                Next
                ToEmailAddress = String.Join(";", outlist.Select(Function(u) u.Email).ToArray)

            ElseIf TypeOf Recipient Is Group Then
                ' A single group's members are all added without de-duplication.
                Dim sGroup As Group = CType(Recipient, Group)

                Dim outlist As New List(Of User)
                sGroup.Users.Filter.GroupID = sGroup.GroupID
                Context.Business.GetCollection(sGroup.Users)
                For Each singleU As User In sGroup.Users
                    outlist.Add(singleU)
                Next

                ToEmailAddress = String.Join(";", outlist.Select(Function(u) u.Email).ToArray)
            Else
                ' Any other value, such as a plain string, is used through ToString; a Nothing
                ' result throws here.
                ToEmailAddress = Recipient.ToString
            End If

            ' Error text left in the context dictionary under EMAIL_ERROR_MESSAGE is appended to
            ' the HTML body after a heading line. plainBody is not changed.
            If Context.Dictionary.Contains("EMAIL_ERROR_MESSAGE") Then
                EmailBody += vbCrLf + "Errors and Messages"
                EmailBody = EmailBody & vbCrLf & Context.Dictionary("EMAIL_ERROR_MESSAGE")
            End If

            ' The argument object repeats the addresses, subject and body for the SendMail
            ' overload used in diagnostic mode.
            If IsDiagnostics Then
                Dim sendmailargs As New Mail.SendMailArguments
                sendmailargs.EmailTo = ToEmailAddress
                sendmailargs.EmailFrom = FromEmailAddress
                sendmailargs.EmailSubject = Subject
                sendmailargs.EmailBody = EmailBody

                Try
                    Context.Business.SendMail(ToEmailAddress, FromEmailAddress, Subject, EmailBody, IsHtml, IsDiagnostics, sendmailargs)
                Catch ex As Exception
                    Context.Business.Error_EventCall(1, "Send Email Error: " & ex.Message, 5)
                    Throw
                End Try
            Else
                'Check Route Type
                If Context.Route.ParentRouteType = FBEnumerations.RouteType.AutoReport Then
                    ' AutoReport routes mail the report result as an attachment instead of the
                    ' composed body. When no report is set, or its DataSet is Nothing after
                    ' running, nothing is sent here and control falls through to the standard send
                    ' below.
                    Try
                        Dim report_file() As Byte


                        If m_Report IsNot Nothing Then
                            Try
                                Context.Business.WireObject(m_Report)
                                For Each par As ReportParm In m_Report.ReportParms
                                    ' A parameter whose Tag contains "$$DATE$$" holds two date
                                    ' expressions separated by "|". EvalDate turns the first into
                                    ' Value and the second into TOParmValue, so a date range is
                                    ' recomputed on each run. A tag without "|" throws and is
                                    ' reported as "Could not run Report."
                                    If par.Tag IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(par.Tag)) AndAlso par.Tag.ToString.Contains("$$DATE$$") Then
                                        Dim tagArray() As String = par.Tag.ToString.Split("|"c)
                                        par.Value = Convert.ToDateTime(JalneVan.clsFunctions.EvalDate(tagArray(0).ToString))
                                        par.TOParmValue = Convert.ToDateTime(JalneVan.clsFunctions.EvalDate(tagArray(1).ToString))
                                    End If
                                Next par

                                ' Any failure while preparing or running the report is logged and
                                ' replaced by a generic exception. The outer Catch wraps it again
                                ' as "Error sending Report :Could not run Report."
                                m_Report.Run()
                            Catch ex As Exception
                                Context.Business.Error_EventCall(4, "Send Email Error: " & ex.Message, 5)
                                Throw New Exception("Could not run Report.")
                            End Try

                        End If

                        If m_Report IsNot Nothing AndAlso m_Report.DataSet IsNot Nothing Then
                            Dim Formatted_DS As New DataSet
                            Dim temp_DataTable As New DataTable("JalneVanReport")
                            Dim recCount As Integer = 0
                            Try
                                ' Only the first table of the formatted DataSet is exported.
                                Formatted_DS = FBFunctions.FormatDataSet(m_Report)
                                temp_DataTable = Formatted_DS.Tables(0)

                                ' Results with 1 to 1250 rows are attached, 1251 rows or more
                                ' trigger only the optional notification, and an empty result
                                ' sends nothing. The attachment mail uses the evaluated msgBody,
                                ' not the template body.
                                If temp_DataTable IsNot Nothing AndAlso temp_DataTable.Rows.Count > 0 AndAlso temp_DataTable.Rows.Count <= 1250 Then


                                    ' The attachment name is the AutoReport title resource
                                    ' followed by " - " and the report name.
                                    If ReportFormat = ReportType.CSV Then
                                        report_file = ExportToCSV(temp_DataTable)
                                        Context.Business.SendMail(ToEmailAddress, FromEmailAddress, Subject, msgBody, "127.0.0.1", 25, report_file, My.Resources.AutomationProcess_AutoReport_Title + " - " + m_Report.Name, "CSV")

                                    ElseIf ReportFormat = ReportType.PDF Then
                                        report_file = ExportToPDF(temp_DataTable, m_Report.Name)
                                        Context.Business.SendMail(ToEmailAddress, FromEmailAddress, Subject, msgBody, "127.0.0.1", 25, report_file, My.Resources.AutomationProcess_AutoReport_Title + " - " + m_Report.Name, "PDF")
                                    End If

                                    recCount += 1


                                    'Test for Report limit
                                ElseIf temp_DataTable IsNot Nothing AndAlso temp_DataTable.Rows.Count > 1250 Then
                                    If m_SendErrorNotification Then
                                        If JalneVan.Extensions.Text.IsValidEmail(m_ErrorNotificationAddress) Then
                                            Context.Business.SendMail(m_ErrorNotificationAddress, FromEmailAddress, My.Resources.AutomationProcess_AutoReport_Title + " Error Notification", "The " + m_Report.Name + " - " + My.Resources.AutomationProcess_AutoReport_Title + " failed to generate because it exceeded the 1250 record limit", "127.0.0.1", 25, "")
                                        End If
                                    End If
                                End If

                                ' Every branch of this Try returns Normal here. The context
                                ' variables and the Inactive status below are therefore set only
                                ' after the Catch has handled an exception.
                                Return FBEnumerations.RoutingRuleResult.Normal
                            Catch ex As Exception
                                Context.Business.Error_EventCall(5, "Send Email Error: " & ex.Message, 5)
                                ' On failure the recipients get a notice with the report name and
                                ' the exception message. The routed item is then marked Inactive,
                                ' and execution continues to the standard send after the
                                ' route-type blocks.
                                Context.Business.SendMail(ToEmailAddress, FromEmailAddress, "Scheduled Reports Step Error Notification", "Error in " & m_Report.Name & vbNewLine & ex.Message, "127.0.0.1", 25, "")
                            End Try

                            ' Records the processed count and a remaining count of "0" on the
                            ' route path as context variables.
                            FBFunctions.SetContextVariable("FB_ItemsProcessed", recCount.ToString, FBEnumerations.ObjectType.RoutePath, Context)
                            FBFunctions.SetContextVariable("FB_ItemsCount", "0", FBEnumerations.ObjectType.RoutePath, Context)

                            ' The routed item is saved with Inactive status.
                            Context.RoutedItem.Status = FBEnumerations.RoutedItemStatus.Inactive
                            Context.Business.SaveObjectItem(Context.RoutedItem)
                        End If
                    Catch ex As Exception
                        Context.Business.Error_EventCall(6, "Send Email Error: " & ex.Message, 5)
                        Throw New Exception("Error sending Report :" & ex.Message)
                    End Try

                ElseIf Context.Route.ParentRouteType = FBEnumerations.RouteType.ActiveDirectory Then
                    Try
                        ' Directory routes send the evaluated subject and body with every
                        ' "Document" replaced by "User", without the template or error text, and
                        ' then return.
                        Context.Business.SendMail(ToEmailAddress, FromEmailAddress, Subject.ToString.Replace("Document", "User"), msgBody.ToString.Replace("Document", "User"))
                    Catch ex As Exception
                        Context.Business.Error_EventCall(7, "Send Email Error: " & ex.Message, 5)
                        Throw
                    End Try
                    Return FBEnumerations.RoutingRuleResult.Normal
                End If

                ' Standard send, passing the composed HTML body and the plain-text body together.
                Try
                    Context.Business.SendMail(ToEmailAddress, FromEmailAddress, Subject, EmailBody, plainBody)
                Catch ex As Exception
                    Context.Business.Error_EventCall(8, "Send Email Error: " & ex.Message, 5)
                    Throw
                End Try
            End If
            Return FBEnumerations.RoutingRuleResult.Normal

        End Function

        ''' <summary>
        ''' Accepts every configuration without checks and leaves message unchanged.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

        Public Overrides ReadOnly Property Image16x16() As Bitmap
            Get
                Return My.Resources.ARR_SendEmail
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "This action will allow you to send a custom e-mail message."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return My.Resources.Routing_Rules_String39
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return MyBase.ToString
        End Function

#Region "Helper Methods"

        ''' <summary>
        ''' Builds a text block with one entry per include item, each surrounded by line breaks, for
        ''' the routed item in Context. FromUser is used only for "Routed By".
        ''' </summary>
        Private Function GetItemAdded(ByVal FromUser As String) As String
            Context.Business.Settings.Fill()
            Dim oBaseData As Data.BaseData = Context.Business.GetDataObject
            Dim strBaseDataSourceURL As String = oBaseData.SourceUrl
            If Not (strBaseDataSourceURL.ToUpper.Contains("HTTP://") Or strBaseDataSourceURL.ToUpper.Contains("HTTPS://")) Then
                strBaseDataSourceURL = Context.Business.Settings.GetPropertyValue("ServerURL")
            End If
            Dim SourceURL As String = ""
            Dim DocmentURL As String = ""
            ' File and document links are built only when a base URL and a project exist, and both
            ' stay empty otherwise. An indexing document gets the indexing page link instead of
            ' the viewer link.
            If Not String.IsNullOrEmpty(strBaseDataSourceURL) And Context.Project IsNot Nothing Then
                If Context.File IsNot Nothing And Context.Document IsNot Nothing Then
                    SourceURL = [String].Format("{0}/FileDetail.aspx?ProjectID={1}&FileID={2}", strBaseDataSourceURL, Context.Project.ProjectID, Context.File.FileID)
                    DocmentURL = String.Format("{0}/output/Viewer.ashx?ProjectID={1}&FileID={2}&DocumentID={3}&ShowFileViewer=true", strBaseDataSourceURL, Context.Project.ProjectID, Context.File.FileID, Context.RoutedItem.RoutedObjectID)
                End If
                If Context.Document.IsIndexing Then
                    DocmentURL = String.Format("{0}/Document/Index.aspx?DocumentIDs={1}&ShowIndexingViewer=true", strBaseDataSourceURL, Context.Document.ID)
                End If
            End If

            Dim itemsAdded As String = ""
            If m_IncludeItems IsNot Nothing Then
                For Each itm In m_IncludeItems
                    If String.IsNullOrEmpty(itm) Then Continue For

                    ' Fixed labels are matched first. Any other text is looked up as a project
                    ' field name, and names that are not found add nothing.
                    Select Case itm
                        Case "Routed Date"
                            itemsAdded += vbCrLf & "Routed Date: " & Now & vbCrLf
                        Case "Routed By"
                            itemsAdded += vbCrLf & "Routed By: " & FromUser & vbCrLf
                        Case "URL Link to File"
                            itemsAdded += vbCrLf & "File Link: " & SourceURL & vbCrLf
                        Case "URL Link to Document"
                            itemsAdded += vbCrLf & vbCrLf & "Document Link: " & DocmentURL & vbCrLf
                        Case "Document Divider"
                            If Context.Document IsNot Nothing Then
                                itemsAdded += vbCrLf & "Divider: " & Context.Document.Divider & vbCrLf
                            End If
                        Case "Document Separator"
                            If Context.Document IsNot Nothing Then
                                itemsAdded += vbCrLf & "Separator: " & Context.Document.Separator & vbCrLf
                            End If
                        Case "Routed Item Due Date"
                            If Context.RoutedItem IsNot Nothing Then
                                itemsAdded += vbCrLf & "Routed Item Due Date: " & Context.RoutedItem.DueDate & vbCrLf
                            End If
                        Case "Workflow Comment"
                            If Context.RoutedItem IsNot Nothing Then
                                itemsAdded += vbCrLf & "Workflow Comment: " & Context.RoutedItem.Comment & vbCrLf
                            End If
                        Case Else
                            If Context.Project IsNot Nothing Then
                                If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                                Dim fld As Field = Context.Project.Fields.FindField(itm)
                                If fld IsNot Nothing Then
                                    If Context.File IsNot Nothing Then
                                        Dim fldnum As Integer = fld.Number
                                        ' A project link field stores the key of a file in another
                                        ' project, and that file's KeyVisualValue is shown. An
                                        ' empty value is shown when no file with an ID above 0 is
                                        ' found. Nothing is written when the link ID is 0 or the
                                        ' project cannot be loaded.
                                        If fld.Type.Equals(FBEnumerations.FieldType.ProjectLink) Then
                                            Dim pLink As Long = fld.ProjectLinkID
                                            If pLink > 0 Then
                                                Dim objProject As Project = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, pLink), Project)
                                                If objProject IsNot Nothing Then
                                                    objProject.Files.Fill()
                                                    Dim objFileToLink As File = objProject.Files.FindFile(Context.File.Field(fldnum))
                                                    If objFileToLink IsNot Nothing AndAlso objFileToLink.FileID > 0 Then
                                                        itemsAdded += vbCrLf & itm & ": " & objFileToLink.KeyVisualValue & vbCrLf
                                                    Else
                                                        itemsAdded += vbCrLf & itm & ": " & vbCrLf
                                                    End If
                                                End If
                                            End If

                                        Else
                                            ' Other fields show the routed file's value at the
                                            ' field's number.
                                            itemsAdded += vbCrLf & itm & ": " & Context.File.Field(fldnum) & vbCrLf
                                        End If
                                    End If

                                End If
                            End If
                    End Select
                Next

            End If

            Return itemsAdded
        End Function

        ''' <summary>
        ''' Lists every named project field followed by four fixed labels, then ticks the entries
        ''' whose text equals a saved include item. Matching is by text, so a renamed field is no
        ''' longer ticked and is dropped on the next ConfigSave.
        ''' </summary>
        Private Sub FillListViewItems(ByRef UC As OEM_SendEmailUC)
            If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()

            UC.lv_IncludedItems.Items.Clear()
            For Each fld As Field In Context.Project.Fields
                ' Fields with no name are skipped because the text is the only key that is saved.
                If String.IsNullOrEmpty(fld.Name) Then Continue For

                Dim lvi As New ListViewItem
                lvi.Text = fld.Name
                lvi.Tag = fld
                UC.lv_IncludedItems.Items.Add(lvi)
            Next

            UC.lv_IncludedItems.Items.Add("Routed Date")
            UC.lv_IncludedItems.Items.Add("Routed By")
            UC.lv_IncludedItems.Items.Add("Routed Item Due Date")
            UC.lv_IncludedItems.Items.Add("Workflow Comment")


            ' Empty entries in the saved list are skipped. When a text appears twice in the list
            ' view, every copy is ticked.
            If m_IncludeItems IsNot Nothing AndAlso m_IncludeItems.Count <> 0 Then
                For Each itm In m_IncludeItems
                    If String.IsNullOrEmpty(itm) Then Continue For

                    For Each lvTitle As ListViewItem In UC.lv_IncludedItems.Items
                        If lvTitle.Text = itm Then lvTitle.Checked = True
                    Next

                Next
            End If

        End Sub
#End Region

#Region "IARR_ExportImport"
        ''' <summary>
        ''' Passes the export request to each term that implements IARR_ExportImport, after giving
        ''' it this action's Context. Only FromEmail is checked for Nothing, so ToEmail, Subject and
        ''' Body must be set.
        ''' </summary>
        Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            'from
            If FromEmail IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(FromEmail.GetType) Then
                FromEmail.Context = Me.Context
                CType(FromEmail, IARR_ExportImport).ExportRequest()
            End If

            'to
            If GetType(IARR_ExportImport).IsAssignableFrom(ToEmail.GetType) Then
                ToEmail.Context = Me.Context
                CType(ToEmail, IARR_ExportImport).ExportRequest()
            End If

            'subject
            If GetType(IARR_ExportImport).IsAssignableFrom(Subject.GetType) Then
                Subject.Context = Me.Context
                CType(Subject, IARR_ExportImport).ExportRequest()
            End If

            'body
            If GetType(IARR_ExportImport).IsAssignableFrom(Body.GetType) Then
                Body.Context = Me.Context
                CType(Body, IARR_ExportImport).ExportRequest()
            End If

        End Sub

        ''' <summary>
        ''' Forwards the import request the same way. Each qualifying term receives the same error
        ''' collection and item GUID, in the order From, To, Subject, Body.
        ''' </summary>
        Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            'from
            If FromEmail IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(FromEmail.GetType) Then
                FromEmail.Context = Me.Context
                CType(FromEmail, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

            'to
            If GetType(IARR_ExportImport).IsAssignableFrom(ToEmail.GetType) Then
                ToEmail.Context = Me.Context
                CType(ToEmail, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

            'subject
            If GetType(IARR_ExportImport).IsAssignableFrom(Subject.GetType) Then
                Subject.Context = Me.Context
                CType(Subject, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

            'body
            If GetType(IARR_ExportImport).IsAssignableFrom(Body.GetType) Then
                Body.Context = Me.Context
                CType(Body, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
            End If

        End Sub

        ''' <summary>
        ''' Forwards one import error line to each qualifying term, in the same order and with the
        ''' same Nothing check on FromEmail only.
        ''' </summary>
        Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            'from
            If FromEmail IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(FromEmail.GetType) Then
                FromEmail.Context = Me.Context
                CType(FromEmail, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

            'to
            If GetType(IARR_ExportImport).IsAssignableFrom(ToEmail.GetType) Then
                ToEmail.Context = Me.Context
                CType(ToEmail, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

            'subject
            If GetType(IARR_ExportImport).IsAssignableFrom(Subject.GetType) Then
                Subject.Context = Me.Context
                CType(Subject, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

            'body
            If GetType(IARR_ExportImport).IsAssignableFrom(Body.GetType) Then
                Body.Context = Me.Context
                CType(Body, IARR_ExportImport).ImportResolveRequest(lineItem)
            End If

        End Sub

        ''' <summary>
        ''' Attachment formats for AutoReport mail; Execute handles both values.
        ''' </summary>
        Public Enum ReportType
            PDF
            CSV
        End Enum

#End Region

#Region "Report Methods"

        ''' <summary>
        ''' Renders the table as a PDF in memory. Rows are split into blocks of 25 and columns into
        ''' blocks of 5, and each row block gets one page per column block. Each page therefore
        ''' holds at most 25 rows by 5 columns, with its own header row, logo, title, page number
        ''' and print date.
        ''' </summary>
        Public Function ExportToPDF(ByVal dtbl As DataTable, ByVal ReportPageTitle As String) As Byte()
            ' Instantiate Aspose.Pdf License object
            Dim license As New Aspose.Pdf.License()

            ' Set maximum column per page
            Dim maxColumnPerPage As Integer = 5

            'Instantiate an MemoryStream and write word total license file to the stream 
            Dim LiceStream As New System.IO.MemoryStream(My.Resources.Aspose_Total)

            'Use the total license for Aspose.Pdf
            license.SetLicense(LiceStream)

            Dim pdfDocument As New Aspose.Pdf.Document()


            ' For 60 rows, 60 / 25 = 2.4 rounds up to 3 row blocks. An empty table gives 0 blocks
            ' and an empty document.
            Dim RowCount As Decimal = dtbl.Rows.Count
            Dim pagesPerTable As Long
            Dim rowsPerPage As Long = 25

            'set up an exact decimal to get the Ceiling value
            pagesPerTable = Math.Ceiling(RowCount / rowsPerPage)

            Try
                ' Run through the given the number of report pages. 
                For curPage As Integer = 1 To pagesPerTable

                    ' Calaculate number of pages required to display all columns in table 
                    Dim pageCount As Integer = Math.Ceiling(dtbl.Columns.Count / maxColumnPerPage)

                    ' loop through calculated numbers of pages 
                    For pageNumber As Integer = 1 To pageCount
                        ' Determine current page Start and End Column 
                        Dim startingCol As Integer = ((pageNumber - 1) * maxColumnPerPage) + 1
                        ' VB's "/" is floating division, so 12 columns give 12 / 5 = 2.4, rounded
                        ' up to 3 column blocks: 1 to 5, 6 to 10, and 11 to 15 cut to 11 to 12
                        ' below. With 60 rows that makes 3 x 3 = 9 pages.
                        Dim endingCol As Integer = (startingCol + maxColumnPerPage) - 1

                        If endingCol > dtbl.Columns.Count Then endingCol = dtbl.Columns.Count

                        ' Add page here 
                        Dim page = pdfDocument.Pages.Add()

                        ' Declaring pdf table
                        Dim pdfTable As Aspose.Pdf.Table = New Aspose.Pdf.Table()

                        ' Set default cell text font size 
                        pdfTable.DefaultCellTextState.FontSize = 12.0F
                        ' Do not let table break between page
                        pdfTable.IsBroken = False

                        Dim borderColor As Aspose.Pdf.Color = New Aspose.Pdf.Color()
                        borderColor = Aspose.Pdf.Color.FromArgb(246, 134, 41)
                        Dim textColor As Aspose.Pdf.Color = New Aspose.Pdf.Color()
                        textColor = Aspose.Pdf.Color.Black

                        ' Set table border and padding
                        pdfTable.Border = New Aspose.Pdf.BorderInfo(Aspose.Pdf.BorderSide.All, borderColor)
                        Dim cellMargin As New Aspose.Pdf.MarginInfo()
                        cellMargin.Top = 2
                        cellMargin.Left = 2
                        cellMargin.Right = 2
                        cellMargin.Bottom = 2
                        pdfTable.DefaultCellPadding = cellMargin


                        ' The logo bitmap is saved as BMP into a stream and stamped at the top
                        ' right of each page.
                        Dim memoryStreamLogo As MemoryStream = New MemoryStream()
                        My.Resources.jalnevan_logo.Save(memoryStreamLogo, Imaging.ImageFormat.Bmp)

                        Dim Logo As Aspose.Pdf.ImageStamp = New Aspose.Pdf.ImageStamp(memoryStreamLogo)
                        Logo.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.Right
                        Logo.VerticalAlignment = Aspose.Pdf.VerticalAlignment.Top
                        page.AddStamp(Logo)


                        'Adding the report name on top of the report
                        Dim Title As New Aspose.Pdf.Text.TextFragment(ReportPageTitle)
                        Title.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.Left
                        Title.TextState.FontSize = 15
                        Title.TextState.DrawTextRectangleBorder = True
                        Title.TextState.FontStyle = Aspose.Pdf.Text.FontStyles.Italic
                        page.Paragraphs.Add(Title)

                        ' Run through each row and add the column title
                        Dim eachColVal As Integer = 0


                        ' Row block curPage covers 1-based rows 25 * (curPage - 1) + 1 to 25 *
                        ' curPage. For curPage 2 that is rows 26 to 50, read at indexes 25 to 49,
                        ' and the last block stops at RowCount.
                        For rowsCounter As Long = 1 + rowsPerPage * (curPage - 1) To rowsPerPage + rowsPerPage * (curPage - 1)

                            If rowsCounter > RowCount Then
                                Exit For
                            End If

                            ' Populate table with rows and cell values 
                            Dim rowID As Integer = Convert.ToInt32(rowsCounter) - 1
                            Dim orow As DataRow = dtbl.Rows(rowID)
                            ' Add row to table 
                            Dim pdfRow As Aspose.Pdf.Row

                            ' eachColVal counts the rows already written to this page's table. The
                            ' grey header row of column names is therefore added only before the
                            ' first data row.
                            If eachColVal = 0 Then

                                Dim row As Aspose.Pdf.Row = pdfTable.Rows.Add()

                                row.BackgroundColor = Aspose.Pdf.Color.FromArgb(204, 204, 204)

                                ' Declare cell value 
                                Dim colString As String

                                For i As Integer = startingCol To endingCol

                                    'Creating the column headers
                                    colString = dtbl.Columns(i - 1).ColumnName
                                    row.Cells.Add(colString, New Aspose.Pdf.Text.TextState() With {.ForegroundColor = textColor})

                                Next

                            End If

                            pdfRow = pdfTable.Rows.Add()

                            ' Add cells to row
                            Dim colVal As String

                            ' Run through each column in current page 
                            For i As Integer = startingCol To endingCol

                                colVal = orow(i - 1).ToString()
                                ' Cell text longer than 37 characters keeps only its first 37, so
                                ' a 50-character value loses its last 13.
                                colVal = If(colVal.Length > 37, colVal.Substring(0, 37), colVal)

                                ' Add cell in Report Table 
                                pdfRow.Cells.Add(colVal)

                            Next


                            eachColVal = eachColVal + 1
                        Next
                        Dim pageNumberStamp As New Aspose.Pdf.PageNumberStamp()
                        pageNumberStamp.Background = False
                        ' The "#" in the format is replaced by the page number. The total is row
                        ' blocks times column blocks, matching the pages added, so with 9 pages
                        ' the fourth shows "Page 4 of 9".
                        pageNumberStamp.Format = "Page # of " & (pagesPerTable * pageCount)
                        pageNumberStamp.BottomMargin = 10
                        pageNumberStamp.RightMargin = 10
                        pageNumberStamp.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.Right
                        pageNumberStamp.StartingNumber = 1
                        page.AddStamp(pageNumberStamp)

                        Dim DateStamp As New Aspose.Pdf.TextStamp("Printed On:" & DateTime.Now.ToShortDateString())
                        DateStamp.BottomMargin = 10
                        DateStamp.LeftMargin = 10
                        DateStamp.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.Left
                        DateStamp.VerticalAlignment = Aspose.Pdf.VerticalAlignment.Bottom
                        page.AddStamp(DateStamp)

                        ' Add table object to PDF pages
                        page.Paragraphs.Add(pdfTable)


                    Next

                Next

                ' Write Document to Memory Stream
                Using byte_strm As New MemoryStream

                    ' Save updated Pdf
                    pdfDocument.Save(byte_strm)
                    ' The bytes are read inside Using, before the stream is disposed.
                    Return byte_strm.ToArray

                End Using

            Catch ex As Exception
                ' Any error becomes a generic exception without the inner one; Execute's outer
                ' handler reports its message.
                Throw New Exception("Error converting Report to PDF")
            End Try

        End Function

        ''' <summary>
        ''' Writes the table as CSV text. The header line lists the column names unquoted, each
        ''' followed by a comma. Each row then gets one line with every value in double quotes,
        ''' embedded quotes doubled and a comma after each value, so every line ends with a comma; a
        ''' row of 5 and Say "hi" becomes "5","Say ""hi"""," plus a trailing comma.
        ''' </summary>
        Public Function ExportToCSV(ByVal dtbl As DataTable) As Byte()

            Dim output As MemoryStream = New MemoryStream()
            Try


                Dim StrWrite As TextWriter
                Dim StringScribe As String

                ' Formating Header into StringScribe
                StringScribe = ""
                For Each col As DataColumn In dtbl.Columns
                    StringScribe &= col.ColumnName & ","
                Next

                'Add new line 
                StringScribe = StringScribe & System.Environment.NewLine

                'Formatting the DataSet's Data into StringScribe
                For i = 0 To dtbl.Rows.Count - 1
                    For j = 0 To dtbl.Columns.Count - 1

                        ' Each value is filtered first, so only quotes that survive the filter are
                        ' doubled.
                        StringScribe &= """" & ReplaceSpecialCharacter(dtbl.Rows(i)(j).ToString).Replace("""", """""") & ""","

                    Next
                    'Add New Line
                    StringScribe = StringScribe & System.Environment.NewLine
                Next

                'Write file output
                StrWrite = New StreamWriter(output)
                ' The writer is closed before ToArray; MemoryStream.ToArray still returns the
                ' written bytes after the stream is closed.
                StrWrite.Write(StringScribe)
                StrWrite.Close()
                StrWrite.Dispose()

                Return output.ToArray

            Catch ex As Exception
                output.Dispose()
                Throw New Exception("Error converting Report to CSV")
            End Try


        End Function

        ''' <summary>
        ''' Keeps only the letters A to Z and a to z, digits, space and the listed ASCII
        ''' punctuation, and drops everything else, such as accented letters, tabs and line breaks.
        ''' "Café\r\nBar" becomes "CafBar". The pattern's * also yields empty matches, which append
        ''' nothing.
        ''' </summary>
        Private Function ReplaceSpecialCharacter(ByVal mystring As String) As String
            ' Replacing unwanted characters with "blank"
            Dim myregex As Regex = New Regex("[a-zA-Z0-9 \!\@\#\$\%\^\&\*\(\)\{\}\[\]\:\'\;\""\/\?\.\>\,\<\~\`\-\\_\=\+\|]*")
            Dim sb As StringBuilder = New StringBuilder()

            For Each match As Match In myregex.Matches(mystring)
                sb.Append(match.Value)
            Next

            Return sb.ToString()
        End Function

#End Region

    End Class

End Namespace
