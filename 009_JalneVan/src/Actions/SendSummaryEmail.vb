' Configures and runs a routing action that emails a summary about the routed item. ConfigScreen
' fills a SendSummaryEmailUC from the saved terms and include list, and ConfigSave copies the
' edited values back. Execute evaluates the To and Subject terms against Context, then builds the
' body one of four ways by the route's parent type: an OCR report template, records destruction
' counts, records declaration counts, or the Body term once the item count reaches the items
' processed. GetItemAdded appends the extra lines the user checked. Counter properties read from
' the route path are deleted or saved along the way, and each public entry point starts by calling
' ValidateContext.
#Region "Imports"


#End Region
Namespace Actions
Public Class SendSummaryEmail
    Inherits JalneVan.Action
#Region "Constructors"

    Sub New()
    End Sub

#End Region
#Region "Private variables "
    Private m_Title As String
    ''' <summary>
    ''' The three terms are serialized through TermSerializer and only evaluated at send time, after
    ''' each is given the current Context.
    ''' </summary>
    Private m_ToEmail As JalneVan.Conditions.Term
    Private m_Subject As JalneVan.Conditions.Term
    Private m_Body As JalneVan.Conditions.Term
    ''' <summary>
    ''' Holds the names of checked list entries, either project field names or the fixed labels that
    ''' GetItemAdded matches; empty strings are skipped wherever the list is read.
    ''' </summary>
    Private m_IncludeItems As List(Of String)
#End Region
#Region "Public Properties"
    Public Property Title() As String
        Get
            Return m_Title
        End Get

        Set(ByVal value As String)
            m_Title = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(GetType(JalneVan.TermSerializer))>
    Public Property ToEmail() As JalneVan.Conditions.Term
        Get
            Return m_ToEmail
        End Get

        Set(ByVal value As JalneVan.Conditions.Term)
            m_ToEmail = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElement(GetType(JalneVan.TermSerializer))>
    Public Property Subject() As JalneVan.Conditions.Term
        Get
            Return m_Subject
        End Get

        Set(ByVal value As JalneVan.Conditions.Term)
            m_Subject = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElement(GetType(JalneVan.TermSerializer))>
    Public Property Body() As JalneVan.Conditions.Term
        Get
            Return m_Body
        End Get

        Set(ByVal value As JalneVan.Conditions.Term)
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

#End Region
#Region "Base Class Implementation"

    ''' <summary>
    ''' Casts UC to SendSummaryEmailUC, so any other control type throws. Always returns True,
    ''' because the required-term checks live in the control's DataValidate.
    ''' </summary>
    Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim MyUC As SendSummaryEmailUC = CType(UC, SendSummaryEmailUC)
        m_Title = MyUC.txtTitle.Text
        m_ToEmail = MyUC.TermUCTo.Term
        m_Subject = MyUC.TermUCSubject.Term
        m_Body = MyUC.TermUCBody.Term
        ' A missing list is created before the Clear below, so that call cannot fail; the empty
        ' placeholder added here is removed straight away.
        If m_IncludeItems Is Nothing Then
            m_IncludeItems = New List(Of String)
            m_IncludeItems.Add("")
        End If
        m_IncludeItems.Clear()
        ' Only checked rows are kept, in list view order, so unchecking a row drops that name from
        ' the saved list.
        For Each lvItem As ListViewItem In MyUC.lv_IncludedItems.Items
            If lvItem.Checked = True Then
                m_IncludeItems.Add(lvItem.Text)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a new control on each call and pre-fills it from the saved fields.
    ''' </summary>
    Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        Dim UC As New SendSummaryEmailUC
        UC.txtTitle.Text = m_Title
        UC.Label4.Text = String.Format("Description: {0}", LongDescription)
        If m_ToEmail IsNot Nothing Then
            UC.TermUCTo.Term = m_ToEmail
        Else
            ' With no saved recipient, the first address in the semicolon-separated AdminEmails
            ' setting becomes a literal default; for example "a@x;b@x" gives "a@x". If the setting
            ' is empty, the To term stays unset.
            Dim lit As New Conditions.LiteralTerm
            If Not Context.Business.Settings.Filled Then Context.Business.Settings.Fill()
            If Not String.IsNullOrEmpty(Context.Business.Settings.GetPropertyValue("AdminEmails")) Then
                Dim Emails As String() = Context.Business.Settings.GetPropertyValue("AdminEmails").Split(";"c)
                lit.LiteralValue = Emails(0)
                UC.TermUCTo.Term = lit
            End If
        End If
        If m_Subject IsNot Nothing Then UC.TermUCSubject.Term = m_Subject
        If m_Body IsNot Nothing Then UC.TermUCBody.Term = m_Body
        ' Each term editor gets Context after its term is assigned.
        UC.TermUCTo.Context = Context
        UC.TermUCSubject.Context = Context
        UC.TermUCBody.Context = Context
        ' Runs last so the list reflects m_IncludeItems; it reads Context.Project, which must be
        ' present.
        Call FillListViewItems(UC)
        Return UC
    End Function
    ''' <summary>
    ''' Sends at most one email per call and returns Normal on success; any failure inside is
    ''' rethrown as an FBException with the could-not-route code and the original as inner
    ''' exception.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        Try
            ValidateContext(ShortDescription)
            ' A routed item is required; without one the action fails before touching any
            ' properties.
            If Context.RoutedItem Is Nothing _
                Then Throw New Exception("" & My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String39 & ": " & My.Resources.Routing_Rules_String19)
            ' The route path properties are refreshed before lookup. FB_ItemsProcessed and
            ' FB_ItemsCount must exist, since both are read below without a null check.
            Context.RoutePath.ExtendedProperties.Fill()
            Dim ItemsProcessed As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("FB_ItemsProcessed")
            Dim ItemsCount As ExtendedProperty = Context.RoutePath.ExtendedProperties.FindExtendedProperty("FB_ItemsCount")
            Dim NotificationCount As ExtendedProperty = Nothing
            Dim RecordsDestructionCount As ExtendedProperty = Nothing
            Dim RecordsDeclaredCount As ExtendedProperty = Nothing
            ' Records counters are looked up only for the matching parent type and stay Nothing
            ' for every other route type.
            If Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDestruction Then
                NotificationCount = Context.RoutePath.ExtendedProperties.FindExtendedProperty("FB_RecordsNotificationCount")
                RecordsDestructionCount = Context.RoutePath.ExtendedProperties.FindExtendedProperty("FB_RecordsDestructionCount")
            ElseIf Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDeclaration Then
                RecordsDeclaredCount = Context.RoutePath.ExtendedProperties.FindExtendedProperty("FB_RecordsDeclaredCount")
            End If


            ' Init for comparing later
            Dim iItemsProcessed As Integer = -1
            Dim iItemsCount As Integer = -1

            ' And, not AndAlso, runs both parses. Nothing is sent or saved unless both values are
            ' integers.
            If Integer.TryParse(ItemsProcessed.PropertyValue, iItemsProcessed) And Integer.TryParse(ItemsCount.PropertyValue, iItemsCount) Then


                ' Increment by one
                iItemsCount = iItemsCount + 1
                If Not Context.Business.Settings.Filled Then Context.Business.Settings.Fill()
                Dim fromUser As String
                fromUser = Context.Business.DoNotReplyEmailAddress
                ' Every branch evaluates To and Subject, but the Body term is evaluated only in
                ' the default branch.
                m_Subject.Context = Context
                Dim Subj As String = CStr(m_Subject.Evaluate(Nothing))
                m_ToEmail.Context = Context
                Dim ToAddress As String = CStr(m_ToEmail.Evaluate(Nothing))
                m_Body.Context = Context
                If Context.Route.ParentRouteType = FBEnumerations.RouteType.AutoOCR Or Context.Route.ParentRouteType = FBEnumerations.RouteType.SiteOCR Then
                    Dim report As New Report()

                    report.Name = "FBReport_ProcessSummary"
                    report.Source = "FBReport_ProcessSummary"
                    ' The report is keyed by this route path's ID, with AllItemsProcessed passed
                    ' as the text "1".
                    report.ReportParms.Add(New ReportParm("@RoutePathID", "", FBEnumerations.ReportParmType.Number, 250, CStr(Context.RoutePath.ID)))
                    report.ReportParms.Add(New ReportParm("@AllItemsProcessed", "", FBEnumerations.ReportParmType.Unknown, 50, "1"))

                    ' Filters the document's extended properties to the key for this OCR type. The
                    ' first match is passed as @DocumentIDs, and with no match that parameter is
                    ' left out.
                    Context.Document.ExtendedProperties.Filter.ClearOnFill = True
                    If Context.Route.ParentRouteType = FBEnumerations.RouteType.AutoOCR Then
                        Context.Document.ExtendedProperties.Filter.PropertyKey = "AutoOCR_DocIDs"
                    ElseIf Context.Route.ParentRouteType = FBEnumerations.RouteType.SiteOCR Then
                        Context.Document.ExtendedProperties.Filter.PropertyKey = "SiteOCR_DocIDs"
                    End If
                    Context.Document.ExtendedProperties.Fill()
                    If (Context.Document.ExtendedProperties.Count > 0) Then
                        report.ReportParms.Add(New ReportParm("@DocumentIDs", "", FBEnumerations.ReportParmType.Text, 8000, Context.Document.ExtendedProperties(0).PropertyValue))
                    End If

                    Context.Business.WireObject(report)
                    If report IsNot Nothing Then
                        Try
                            report.Run()
                        Catch ex As Exception
                            Throw New Exception(My.Resources.Automation_Process_SendEmailForItemsCount_ErrorMessage & ex.Message)
                        End Try
                    End If

                    'Delete extended property
                    If Not Context.Document.ExtendedProperties Is Nothing AndAlso Context.Document.ExtendedProperties.Count > 0 AndAlso Not Context.Document.ExtendedProperties(0) Is Nothing Then
                        ' The document IDs property is deleted after the report runs, so a later
                        ' run does not find it again.
                        Context.Document.ExtendedProperties(0).Delete()
                    End If
                    'Get Template from report and string format with replacement fields 
                    Dim BodyFormat As New Text.StringBuilder()
                    ' Column 0 of each row in the first result table is joined into a format
                    ' template, and {0} becomes the items processed count. For example, "Processed
                    ' {0} files" with 12 gives "Processed 12 files".
                    For Each DRow As DataRow In report.DataSet.Tables(0).Rows
                        BodyFormat.Append(DRow(0))
                    Next

                    Dim Body As String = String.Format(BodyFormat.ToString(), iItemsProcessed.ToString())
                    'Add Information


                    Body = Body & GetItemAdded(fromUser)

                    'Send Email
                    Context.Business.SendMail(ToAddress, fromUser, Subj, Body)


                ElseIf Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDestruction Then
                    ' A missing counter counts as "0". Each counter found is deleted after
                    ' reading, so the next run reads "0" unless something stores it again.
                    Dim notifnum As String = "0"
                    If NotificationCount IsNot Nothing Then
                        notifnum = NotificationCount.PropertyValue
                        NotificationCount.Delete()
                    End If

                    Dim destroyednum As String = "0"
                    If RecordsDestructionCount IsNot Nothing Then
                        destroyednum = RecordsDestructionCount.PropertyValue
                        RecordsDestructionCount.Delete()
                    End If

                    Dim Body As String = "The " & Context.Route.DisplayName & " Process has routed " & notifnum & " items and " & destroyednum & " items destroyed. " & _
                                         vbCrLf & vbCrLf & "Completed Processing Time " & Date.Now.ToString

                    ' The test compares text: mail goes out when either count's text is anything
                    ' other than "0".
                    If notifnum <> "0" Or destroyednum <> "0" Then
                        Context.Business.SendMail(ToAddress, fromUser, Subj, Body)
                    End If

                ElseIf Context.Route.ParentRouteType = FBEnumerations.RouteType.RecordsDeclaration Then
                    Dim declarednum As String = "0"
                    If RecordsDeclaredCount IsNot Nothing Then
                        declarednum = RecordsDeclaredCount.PropertyValue
                        RecordsDeclaredCount.Delete()
                    End If

                    Dim Body As String = "The " & Context.Route.DisplayName & " Process has declared " & declarednum & " item(s) as record." & _
                                         vbCrLf & vbCrLf & "Completed Processing Time " & Date.Now.ToString

                    ' Mail is sent only when the declared count's text is not "0".
                    If declarednum <> "0" Then
                        Context.Business.SendMail(ToAddress, fromUser, Subj, Body)
                    End If

                Else

                    ' iItemsCount was already incremented, so mail goes out once the running count
                    ' reaches the processed total. For example, with 3 processed, a stored count
                    ' of 2 becomes 3 and sends, while a stored 0 becomes 1 and only saves.
                    If Not iItemsCount < iItemsProcessed Then

                        Dim Body As String = CStr(m_Body.Evaluate(Nothing))
                        Body = Body & GetItemAdded(fromUser)
                        Context.Business.SendMail(ToAddress, fromUser, Subj, Body)
                    End If

                    ' The incremented count is saved whether or not mail was sent, so each call in
                    ' this branch adds one.
                    ItemsCount.PropertyValue = CStr(iItemsCount)
                    ItemsCount.Save()

                End If
            End If
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Workflow_Error_Could_Not_Route, ex, Context.Business)
        End Try
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function
    ''' <summary>
    ''' Always accepts, because the required terms are enforced by the control's DataValidate.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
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
        Return MyBase.ToString()
    End Function


#End Region



#Region "private methods"

    ''' <summary>
    ''' Builds the text appended to the body: one line per saved include item, each starting with
    ''' CRLF and shaped "Label: value", in saved order. Returns an empty string when nothing
    ''' matches. m_IncludeItems must not be Nothing here.
    ''' </summary>
    Private Function GetItemAdded(ByVal FromUser As String) As String

        Context.Business.Settings.Fill()

        'Get Server URL
        Dim ba As Data.BaseData = Context.Business.GetDataObject()
        Dim ServerUrl As String = ba.SourceUrl
        ' Without an http or https scheme, the ServerURL setting is used instead.
        If Not (ServerUrl.ToUpper.Contains("HTTP://") Or ServerUrl.ToUpper.Contains("HTTPS://")) Then
            ServerUrl = Context.Business.Settings.GetPropertyValue("ServerURL")
        End If

        'Get File and Doc Url
        Dim FileURL As String = ""
        Dim DocURL As String = ""
        ' The links stay empty unless a server URL, project and file are all present. The document
        ' link uses the routed item's object ID as DocumentID.
        If Not String.IsNullOrEmpty(ServerUrl) And Context.Project IsNot Nothing And Context.File IsNot Nothing Then
            FileURL = String.Format("{0}/FileDetail.aspx?ProjectID={1}&FileID={2}", ServerUrl, Context.Project.ProjectID, Context.File.FileID)
            DocURL = String.Format("{0}/output/Viewer.ashx?ProjectID={1}&FileID={2}&DocumentID={3}&ShowFileViewer=true", ServerUrl, Context.Project.ProjectID, Context.File.FileID, Context.RoutedItem.RoutedObjectID)
        End If

        'Retrieve associated fields
        Dim Additions As String = ""
        For Each s As String In m_IncludeItems
            ' The fixed labels are checked before field names, so a project field named like a
            ' fixed label shows the fixed value instead.
            If String.IsNullOrEmpty(s) Then Continue For
            'Check for static string
            Select Case s

                Case Is = "Routed Date"
                    Additions = Additions & vbCrLf & "Routed Date: " & Now()
                    Continue For

                Case Is = "Routed By"
                    ' Shows the sender address that was passed in, which Execute takes from
                    ' DoNotReplyEmailAddress.
                    Additions = Additions & vbCrLf & "Routed By: " & FromUser
                    Continue For

                Case "URL Link to File"
                    Additions = Additions & vbCrLf & "File Link: " & FileURL
                    Continue For

                Case "URL Link to Document"
                    Additions = Additions & vbCrLf & "Document Link: " & DocURL
                    Continue For

                Case "Document Divider"
                    If Context.Document IsNot Nothing Then Additions = Additions & vbCrLf & "Divider: " & Context.Document.Divider
                    Continue For

                Case "Document Separator"
                    If Context.Document IsNot Nothing Then Additions = Additions & vbCrLf & "Separator: " & Context.Document.Separator
                    Continue For

                Case "Routed Item Due Date"
                    If Context.RoutedItem IsNot Nothing Then Additions = Additions & vbCrLf & "Routed Item Due Date: " & Context.RoutedItem.DueDate
                    Continue For

            End Select

            'Otherwise, we'll check if it's a field
            If Context.Project IsNot Nothing Then
                ' Any other name is looked up among the project fields and read from the current
                ' file by field Number. Names that match no field add nothing.
                If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                Dim fld As Field = Context.Project.Fields.FindField(s)
                If fld IsNot Nothing Then
                    If Context.File IsNot Nothing Then 'make sure we have a file and not an autoOCR
                        Dim fldNum As Integer = fld.Number
                        Additions = Additions & vbCrLf & s & ": " & Context.File.Field(fldNum)
                    End If
                End If
            End If

        Next
        Return Additions

    End Function

    ''' <summary>
    ''' Rebuilds the picker: each named project field, tagged with its Field, then the seven fixed
    ''' labels GetItemAdded recognizes. It then re-checks every row whose text equals a saved name,
    ''' so a field that shares a fixed label's name gets both rows checked.
    ''' </summary>
    Private Sub FillListViewItems(ByRef UC As SendSummaryEmailUC)
        If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
        UC.lv_IncludedItems.Items.Clear()
        For Each fld As Field In Context.Project.Fields
            If String.IsNullOrEmpty(fld.Name) Then Continue For
            Dim lvi As New ListViewItem
            lvi.Text = fld.Name
            lvi.Tag = fld
            UC.lv_IncludedItems.Items.Add(lvi)
        Next
        'Add in static fields 
        UC.lv_IncludedItems.Items.Add("Routed Date")
        UC.lv_IncludedItems.Items.Add("Routed By")
        UC.lv_IncludedItems.Items.Add("URL Link to File")
        UC.lv_IncludedItems.Items.Add("URL Link to Document")
        UC.lv_IncludedItems.Items.Add("Document Divider")
        UC.lv_IncludedItems.Items.Add("Document Separator")
        UC.lv_IncludedItems.Items.Add("Routed Item Due Date")
        'mark previous checked items
        If (m_IncludeItems Is Nothing = False) Then
            If m_IncludeItems.Count > 0 Then
                For Each s As String In m_IncludeItems
                    If String.IsNullOrEmpty(s) Then Continue For
                    For Each lvitem As ListViewItem In UC.lv_IncludedItems.Items
                        If lvitem.Text = s Then lvitem.Checked = True
                    Next
                Next
            End If
        End If
    End Sub


#End Region
End Class
End Namespace
