' Expands $$Token$$ placeholders in template text and sends email through an SMTP wrapper, as part
' of the shared business base class. StandardStringReplacements reads the project, file, document,
' route, route step and routed item from a RoutingRuleContext, plus an optional User. It replaces
' fixed tokens first and then the open-ended $$document.Name$$ and $$file.Name$$ tokens, so fixed
' names are consumed before the dynamic passes run. The SendMail overloads all go through the full
' overload, which raises FBEvent_EMail before anything is sent. Both parts read m_DataObject: its
' SourceURL serves as the fallback link base, and its Local flag is passed to event handlers.
Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog


#Region "Declarations"

#End Region

#Region "Properties"

#End Region

#Region "Events"

#End Region

#Region "Public Shared Functions"

        ''' <summary>
        ''' Returns the input with every recognised token replaced; the fixed tokens match
        ''' case-insensitively through CompareMethod.Text. A token whose source object is Nothing is
        ''' left in the text unchanged. The only exceptions are $$RouteStepName$$ and
        ''' $$ProcessName$$, which become "Ad-hoc". The result is never Nothing; a single space is
        ''' returned instead.
        ''' </summary>
        Public Function StandardStringReplacements(ByVal StringToReplace As String, ByVal RRC As RoutingRuleContext, ByVal User As User) As String

            'Set string to replace by default
            Dim str As String = StringToReplace

            'Reworked this routine to bring in both server URLs when available.
            'Whenever there are URLs (including some users want a link in an email to go back to a project)
            'we want to return a URL that is based either on the current session (coming from a web page)
            'or the current routine using the url set during server startup configuration

            'Start with the SourceURL of the current session
            Dim strSiteURL As String = FBFunctions.GetSiteURL(Me)
            ' A session URL from a web request takes precedence. Background routines have no
            ' session, so they use the URL held by the data object.
            If strSiteURL Is Nothing Or String.IsNullOrEmpty(strSiteURL) Then
                'If not using a browser interface then get the server url of the existing class
                strSiteURL = m_DataObject.SourceURL
            End If

            ' Any of these context objects may be Nothing, and each replacement block below checks
            ' its own object before reading it.
            Dim CurrentProject As Project = RRC.Project
            Dim CurrentFile As File = RRC.File
            Dim CurrentDocument As Document = RRC.Document

            'Test for some other settings
            Dim CurrentRoute As Route = RRC.Route
            Dim CurrentRouteStep As RouteStep = RRC.RouteStep
            Dim CurrentRoutedItem As RoutedItem = RRC.RoutedItem

            ' The link tokens stay literal in the output unless the site URL, the project and the
            ' file are all present.
            Dim FileLink As String = String.Empty
            Dim DocLink As String = String.Empty

            'Some replacements are only possible when the server link knows which record you want a user to go too
            If Not String.IsNullOrEmpty(strSiteURL) And CurrentProject IsNot Nothing And CurrentFile IsNot Nothing Then

                ' For example, a site URL "{site}", ProjectID 5 and FileID 42 give
                ' "{site}/FileDetail.aspx?ProjectID=5&FileID=42".
                FileLink = String.Format("{0}/FileDetail.aspx?ProjectID={1}&FileID={2}", strSiteURL, CurrentProject.ProjectID, CurrentFile.FileID)
                str = Replace(str, "$$FileLink$$", FileLink, , , CompareMethod.Text)

                If CurrentDocument IsNot Nothing Then

                    ' The document viewer link needs a document as well as the file, so
                    ' $$DocLink$$ is only replaced inside this nested check.
                    DocLink = String.Format("{0}/output/Viewer.ashx?ProjectID={1}&FileID={2}&DocumentID={3}&ShowFileViewer=true", strSiteURL, CurrentProject.ProjectID, CurrentFile.FileID, CurrentDocument.ID)
                    str = Replace(str, "$$DocLink$$", DocLink, , , CompareMethod.Text)

                    'As we are handing out links to documents we cannot shy away existing eForm data which could be sensitive
                    'info. In short, this could (would) be a as alternative method for you business users get data out of JalneVan
                    ' That's a security issue.

                    'In a transient way test the existence of an eForm for this document to display an anonymous link for a web user

                    Dim VisitGUID As String = String.Empty
                    ' If the dictionary is absent, eFormID stays 0 and VisitGUID stays empty. A
                    ' value that does not parse as a Long also leaves eFormID at 0.
                    Dim eFormID As Long = 0
                    If RRC.Dictionary IsNot Nothing Then
                        VisitGUID = CStr(RRC.Dictionary.Item("VisitGUID"))
                        Long.TryParse(CStr(RRC.Dictionary.Item("AnonEFormID")), eFormID)
                    End If
                    ' This changes strSiteURL for the rest of the method, so $$ServerURL$$ below
                    ' ends with "/" only when a project, file and document were all present.
                    If Not strSiteURL.EndsWith("/") Then
                        strSiteURL += "/"
                    End If
                    ' For example, eForm 12 and visit "abc" give "{site}/portal/12?visit=abc".
                    DocLink = String.Format("{0}portal/{1}?visit={2}", strSiteURL, eFormID, VisitGUID)

                    str = Replace(str, "$$AnonymousLink$$", DocLink, , , CompareMethod.Text)
                End If
            End If

            'Do individual replacements

            str = Replace(str, "$$Date$$", Date.Now.ToString("d"), , , CompareMethod.Text)
            ' The date tokens all read the server's local clock. The "d" and "G" formats follow
            ' the current culture, so their layout can differ between servers.
            str = Replace(str, "$$DateAndTime$$", Date.Now.ToString("G"), , , CompareMethod.Text)
            str = Replace(str, "$$DateYear$$", Date.Now.ToString("yyyy"), , , CompareMethod.Text)
            str = Replace(str, "$$DateMonth$$", Date.Now.ToString("MM"), , , CompareMethod.Text)
            str = Replace(str, "$$DateMonthName$$", Date.Now.ToString("MMMM"), , , CompareMethod.Text)
            str = Replace(str, "$$DateDate$$", Date.Now.ToString("dd"), , , CompareMethod.Text)
            str = Replace(str, "$$DateDay$$", Date.Now.ToString("dddd"), , , CompareMethod.Text)
            ' "hh" is the 12-hour clock with no AM/PM marker, so 3 PM renders as "03".
            str = Replace(str, "$$DateHour$$", Date.Now.ToString("hh"), , , CompareMethod.Text)
            str = Replace(str, "$$DateMinute$$", Date.Now.ToString("mm"), , , CompareMethod.Text)
            str = Replace(str, "$$DateSecond$$", Date.Now.ToString("ss"), , , CompareMethod.Text)
            ' Receives whichever URL was chosen above, including any trailing slash added for the
            ' anonymous link.
            str = Replace(str, "$$ServerURL$$", strSiteURL, , , CompareMethod.Text)

            'Set the route string
            If CurrentRouteStep IsNot Nothing Then
                str = Replace(str, "$$RouteStepName$$", CurrentRouteStep.Name, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepDescription$$", CurrentRouteStep.Description, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepDueDays$$", CurrentRouteStep.DueDays, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepDueHours$$", CurrentRouteStep.DueHours, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepDueField$$", CurrentRouteStep.DueField, , , CompareMethod.Text)
                ' $$RouteStepID$$ cannot eat part of $$RouteStepIDCode$$, because the closing $$
                ' is part of the search text; the same holds for every token pair here.
                str = Replace(str, "$$RouteStepID$$", CurrentRouteStep.ID, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepIDCode$$", CurrentRouteStep.IDCode, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepNotifyEmail$$", CurrentRouteStep.NotifyEmail, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepStepNumber$$", CurrentRouteStep.StepNumber, , , CompareMethod.Text)
                str = Replace(str, "$$RouteStepUserName$$", CurrentRouteStep.UserName, , , CompareMethod.Text)
            Else
                'Ad-hoc route step
                str = Replace(str, "$$RouteStepName$$", "Ad-hoc", , , CompareMethod.Text)
            End If

            'Set the route string
            If CurrentRoute IsNot Nothing Then
                ' $$RouteName$$, $$RouteDisplayName$$ and $$ProcessName$$ all resolve to
                ' DisplayName. Without a route, only $$ProcessName$$ gets a value.
                str = Replace(str, "$$RouteName$$", CurrentRoute.DisplayName, , , CompareMethod.Text)
                str = Replace(str, "$$RouteDisplayName$$", CurrentRoute.DisplayName, , , CompareMethod.Text)
                str = Replace(str, "$$RouteType$$", CStr(CurrentRoute.RouteType), , , CompareMethod.Text)
                str = Replace(str, "$$ProcessName$$", CurrentRoute.DisplayName, , , CompareMethod.Text)
            Else
                'Ad-hoc route step
                str = Replace(str, "$$ProcessName$$", "Ad-hoc", , , CompareMethod.Text)
            End If

            If CurrentFile IsNot Nothing Then
                str = Replace(str, "$$FileID$$", CurrentFile.FileID, , , CompareMethod.Text)

                Dim StrFormat As String = "$$Field{0}$$"
                Dim Str2Format As String = "$$F{0}$$"

                ' Project fields load lazily, and this block reads CurrentProject whenever a file
                ' is present.
                If Not CurrentProject.Fields.Filled Then
                    CurrentProject.Fields.Fill()
                End If

                ' Each field answers to a long and a short token, such as $$Field3$$ and $$F3$$.
                ' Field 1 does not alter $$F10$$, because "$$F1$$" needs the closing $$ right
                ' after the 1.
                For Each f As Field In CurrentProject.Fields
                    'First the longhand
                    Dim Original As String
                    If Not f.Type = FBEnumerations.FieldType.ProjectLink Then
                        'If not project link do the normal
                        Original = String.Format(StrFormat, f.Number)
                        str = Replace(str, Original, CurrentFile.Field(f.Number), , , CompareMethod.Text)
                        'Now the shorthand
                        Original = String.Format(Str2Format, f.Number)
                        str = Replace(str, Original, CurrentFile.Field(f.Number), , , CompareMethod.Text)
                    Else
                        'If a project link field then return both the visual value and the key value 
                        Original = String.Format(StrFormat, f.Number)
                        ' Project link fields are not read raw from the file. The helper builds a
                        ' value carrying both the displayed text and the key, and it is computed
                        ' once for each token form.
                        str = Replace(str, Original, FBFunctions.GetProjectLinkFieldKeyVisualValue(CurrentFile, f, Me), , , CompareMethod.Text)
                        'Now the shorthand
                        Original = String.Format(Str2Format, f.Number)
                        str = Replace(str, Original, FBFunctions.GetProjectLinkFieldKeyVisualValue(CurrentFile, f, Me), , , CompareMethod.Text)
                    End If

                Next

                ' These file properties are substituted after the field loop, so their tokens
                ' never collide with the numbered field tokens.
                str = Replace(str, "$$FileDateChanged$$", CurrentFile.DateChanged, , , CompareMethod.Text)
                str = Replace(str, "$$FileDateStarted$$", CurrentFile.DateStarted, , , CompareMethod.Text)
                str = Replace(str, "$$FileDestruction$$", CurrentFile.Destruction, , , CompareMethod.Text)
                str = Replace(str, "$$FileNotes$$", CurrentFile.Notes, , , CompareMethod.Text)
            End If

            'Set the route string
            If CurrentRoutedItem IsNot Nothing Then
                str = Replace(str, "$$RoutedItemByUserName$$", CurrentRoutedItem.ByUserName, , , CompareMethod.Text)
                str = Replace(str, "$$RoutedItemByUserID$$", CurrentRoutedItem.ByUserID, , , CompareMethod.Text)
                str = Replace(str, "$$RoutedItemDueDate$$", CurrentRoutedItem.DueDate, , , CompareMethod.Text)
                str = Replace(str, "$$RoutedItemID$$", CurrentRoutedItem.ID, , , CompareMethod.Text)
                Dim _objFBUser As User = Nothing
                Try
                    ' Any failure to load the originator is swallowed and leaves _objFBUser as
                    ' Nothing. The originator name and email tokens then stay literal, while
                    ' $$RoutedItemOriginatorID$$ is still replaced below.
                    _objFBUser = Me.GetObjectItem(FBEnumerations.ObjectType.User, CurrentRoutedItem.OriginatorID)
                Catch ex As Exception
                End Try
                If _objFBUser IsNot Nothing Then
                    str = Replace(str, "$$RoutedItemOriginatorDisplayName$$", _objFBUser.DisplayName, , , CompareMethod.Text)
                    str = Replace(str, "$$RoutedItemOriginatorEmail$$", _objFBUser.Email, , , CompareMethod.Text)
                    str = Replace(str, "$$RoutedItemOriginatorName$$", _objFBUser.Name, , , CompareMethod.Text)
                End If
                str = Replace(str, "$$RoutedItemOriginatorID$$", CurrentRoutedItem.OriginatorID, , , CompareMethod.Text)
                str = Replace(str, "$$RoutedItemUserID$$", CurrentRoutedItem.UserID, , , CompareMethod.Text)
                str = Replace(str, "$$RoutedItemUserName$$", CurrentRoutedItem.UserName, , , CompareMethod.Text)
                ' $$KeyValue$$ comes from the routed item's copy of the project's key field. It is
                ' only replaced when that value is not Nothing.
                If CurrentRoutedItem.Field(CurrentProject.Fields.KeyField.Number) IsNot Nothing Then
                    str = Replace(str, "$$KeyValue$$", CurrentRoutedItem.Field(CurrentProject.Fields.KeyField.Number), , , CompareMethod.Text)
                End If
            End If

            'If a user is passed then grab the information
            If User IsNot Nothing Then
                ' The User parameter is separate from the context, so these tokens describe
                ' whoever the caller passes, for example the recipient, rather than the routed
                ' item's users.
                str = Replace(str, "$$UserAddress1$$", User.Address1, , , CompareMethod.Text)
                str = Replace(str, "$$UserAddress2$$", User.Address2, , , CompareMethod.Text)
                str = Replace(str, "$$UserCity$$", User.City, , , CompareMethod.Text)
                str = Replace(str, "$$UserDisplayName$$", User.DisplayName, , , CompareMethod.Text)
                str = Replace(str, "$$UserEmail$$", User.Email, , , CompareMethod.Text)
                str = Replace(str, "$$UserFax$$", User.Fax, , , CompareMethod.Text)
                str = Replace(str, "$$UserID$$", User.ID, , , CompareMethod.Text)
                str = Replace(str, "$$UserName$$", User.Name, , , CompareMethod.Text)
                str = Replace(str, "$$UserPasswordDate$$", User.PasswordDate, , , CompareMethod.Text)
                str = Replace(str, "$$UserPasswordExpires$$", User.PasswordExpires, , , CompareMethod.Text)
                str = Replace(str, "$$UserPhone$$", User.Phone, , , CompareMethod.Text)
                str = Replace(str, "$$UserState$$", User.State, , , CompareMethod.Text)
                str = Replace(str, "$$UserTimeZone$$", User.TimeZone, , , CompareMethod.Text)
                str = Replace(str, "$$UserWebsite$$", User.Website, , , CompareMethod.Text)
                str = Replace(str, "$$UserZip$$", User.Zip, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom1$$", User.Custom1, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom2$$", User.Custom2, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom3$$", User.Custom3, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom4$$", User.Custom4, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom5$$", User.Custom5, , , CompareMethod.Text)
                str = Replace(str, "$$UserCustom6$$", User.Custom6, , , CompareMethod.Text)
            End If

            If CurrentProject IsNot Nothing Then
                str = Replace(str, "$$ProjectID$$", CurrentProject.ProjectID, , , CompareMethod.Text)
                'OEM Project Name Correction
                If CurrentProject.ProjectType.Equals("OEM") AndAlso CurrentProject.Name.StartsWith("OEM_") Then
                    ' Substring(4) strips the "OEM_" prefix, so "OEM_Invoices" renders as
                    ' "Invoices". The type test is a case-sensitive Equals, and names without the
                    ' prefix pass through unchanged.
                    str = Replace(str, "$$ProjectName$$", CurrentProject.Name.Substring(4), , , CompareMethod.Text)
                Else
                    str = Replace(str, "$$ProjectName$$", CurrentProject.Name, , , CompareMethod.Text)
                End If
            End If

            If CurrentDocument IsNot Nothing Then
                str = Replace(str, "$$DocumentArchive$$", CurrentDocument.Archive, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentArchiveID$$", CurrentDocument.ArchiveID, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentBatchDate$$", CurrentDocument.BatchDate, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentDateCreated$$", CurrentDocument.DateCreated, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentDivider$$", CurrentDocument.Divider, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentDateFiled$$", CurrentDocument.DateFiled, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentDocumentDate$$", CurrentDocument.DocumentDate, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentExtension$$", CurrentDocument.Extension, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentID$$", CurrentDocument.ID, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentName$$", CurrentDocument.Name, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentNotes$$", CurrentDocument.Notes, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentSeparator$$", CurrentDocument.Separator, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentUserNameCreated$$", CurrentDocument.UserNameCreated, , , CompareMethod.Text)
                str = Replace(str, "$$DocumentUserNameFiled$$", CurrentDocument.UserNameFiled, , , CompareMethod.Text)
                ' Short aliases for the same separator and divider values, so templates can use
                ' either form.
                str = Replace(str, "$$Separator$$", CurrentDocument.Separator, , , CompareMethod.Text)
                str = Replace(str, "$$Sep$$", CurrentDocument.Separator, , , CompareMethod.Text)
                str = Replace(str, "$$Divider$$", CurrentDocument.Divider, , , CompareMethod.Text)
                str = Replace(str, "$$Div$$", CurrentDocument.Divider, , , CompareMethod.Text)
            End If

            'First tests for document eForm data
            If str IsNot Nothing AndAlso str.IndexOf("$$document", 0, StringComparison.CurrentCultureIgnoreCase) > -1 AndAlso CurrentDocument IsNot Nothing Then
                'Logic to eliminate duplicate subjects when appropriate
                Dim bSubjectSetByEformData As Boolean = False
                ' The IndexOf test on "$$document" is case-insensitive and only checks whether
                ' another pass is worthwhile. The replacements themselves use
                ' CompareMethod.Binary, so the field name must match exactly. Only the "document."
                ' and "Document." prefixes are recognised.
                CurrentDocument.EformData.Fill()
                For Each e As EformData In CurrentDocument.EformData
                    Dim NewSubj As String = str
                    str = Replace(str, "$$document." & e.FieldName & "$$", e.FieldValue, , , CompareMethod.Binary)
                    str = Replace(str, "$$Document." & e.FieldName & "$$", e.FieldValue, , , CompareMethod.Binary)
                    If str IsNot Nothing Then
                        If Not bSubjectSetByEformData Then
                            ' The flag latches True as soon as any eForm field changes the text.
                            ' For example, "$$document.Amount$$" with an eForm field Amount sets
                            ' it, and a later unmatched field cannot reset it.
                            bSubjectSetByEformData = Not str.Equals(NewSubj)
                        End If
                    End If
                Next
                ' Extended properties are consulted only when no eForm field matched. A template
                ' therefore never mixes eForm values with extended property values of the same
                ' name.
                If Not bSubjectSetByEformData Then
                    'Then, these properties
                    CurrentDocument.ExtendedProperties.Fill()
                    For Each p As ExtendedProperty In CurrentDocument.ExtendedProperties
                        str = Replace(str, "$$document." & p.PropertyKey & "$$", p.PropertyValue, , , CompareMethod.Binary)
                        str = Replace(str, "$$Document." & p.PropertyKey & "$$", p.PropertyValue, , , CompareMethod.Binary)
                    Next
                End If
            End If

            'Then tests for file eForm data / extended properties
            If str IsNot Nothing AndAlso str.IndexOf("$$file", 0, StringComparison.CurrentCultureIgnoreCase) > -1 AndAlso CurrentFile IsNot Nothing Then
                'Logic to eliminate duplicate subjects when appropriate
                Dim bSubjectSetByEformData As Boolean = False
                ' Mirrors the document pass using the file's ExtraData variables, with the same
                ' case-sensitive names and the same fallback to file extended properties.
                CurrentFile.ExtraData.Fill()
                For Each e As ExtraData In CurrentFile.ExtraData
                    Dim NewSubj As String = str
                    str = Replace(str, "$$file." & e.Variable & "$$", e.Value, , , CompareMethod.Binary)
                    str = Replace(str, "$$File." & e.Variable & "$$", e.Value, , , CompareMethod.Binary)
                    If str IsNot Nothing Then
                        If Not bSubjectSetByEformData Then
                            bSubjectSetByEformData = Not str.Equals(NewSubj)
                        End If
                    End If
                Next
                If Not bSubjectSetByEformData Then
                    'Then, these properties
                    CurrentFile.ExtendedProperties.Fill()
                    For Each p As ExtendedProperty In CurrentFile.ExtendedProperties
                        str = Replace(str, "$$file." & p.PropertyKey & "$$", p.PropertyValue, , , CompareMethod.Binary)
                        str = Replace(str, "$$File." & p.PropertyKey & "$$", p.PropertyValue, , , CompareMethod.Binary)
                    Next
                End If
            End If

            ' Strings.Replace returns Nothing for an empty input. The Nothing checks above and
            ' this single-space result keep callers from ever receiving Nothing.
            If str Is Nothing Then
                Return " "
            Else
                Return str
            End If

        End Function

#End Region

#Region "Private Shared Functions"
#End Region

#Region "Utility Functions"

        ''' <summary>
        ''' Sends through an SMTP server on the local machine at the standard port 25, with no
        ''' separate plain-text part.
        ''' </summary>
        Friend Function SendMail(ByVal [To] As String, ByVal [From] As String, ByVal Subject As String, ByVal Message As String) As Boolean
            Return SendMail([To], [From], Subject, Message, "127.0.0.1", 25, "")
        End Function

        ''' <summary>
        ''' The same as the overload above, but with a caller-supplied plain-text body.
        ''' </summary>
        Friend Function SendMail(ByVal [To] As String, ByVal [From] As String, ByVal Subject As String, ByVal Message As String, ByVal PlainText As String) As Boolean
            Return SendMail([To], [From], Subject, Message, "127.0.0.1", 25, PlainText)
        End Function

        ''' <summary>
        ''' Returns True when an event handler cancels or when a send succeeds, and False after two
        ''' failed send attempts. Handlers receive the event args before any value is applied.
        ''' Everything sent afterwards is read back from e, so a handler can change the recipients,
        ''' subject, body, server or port.
        ''' </summary>
        Public Function SendMail(ByVal [To] As String, ByVal [From] As String, ByVal Subject As String, ByVal Message As String, ByVal IP As String, ByVal Port As Integer, Optional ByVal PlainText As String = "") As Boolean
            Dim e As New JalneVan.FBEventArgs.WorkflowEmailEventArgs
            e.Cancel = False
            e.EMail = [To]
            e.EMailFrom = [From]
            e.IsLocal = m_DataObject.Local
            e.Message = Message
            e.PlainText = PlainText
            e.Port = Port
            e.ServerIP = IP
            e.Subject = Subject
            RaiseEvent FBEvent_EMail(Me, e)
            ' A cancelled send counts as success, so callers cannot tell it apart from a delivered
            ' message.
            If e.Cancel = True Then Return True
            'Override From if we are using the cloud version (Not e.IsLocal).
            Dim strCloudFrom As String = CloudFromEmail()
            ' When CloudFromEmail returns a value, it replaces any sender, including one set by
            ' the caller or a handler.
            If Not String.IsNullOrEmpty(strCloudFrom) Then
                e.EMailFrom = strCloudFrom
            End If
            'To enforce use of a do not reply address when needed.
            If String.IsNullOrEmpty(e.EMailFrom) Then
                ' The no-reply address is used only when neither the caller, a handler nor the
                ' cloud setting supplied a sender.
                e.EMailFrom = DoNotReplyEmailAddress
            End If
            'Otherwise, well assume the message exists
            Dim mail As New JalneVan.Mail.SMTP
            With mail
                ' Recipients split first on commas and then on semicolons. For example, "a@x,
                ' b@y;c@z" yields "a@x", "b@y" and "c@z" after trimming, and empty pieces such as
                ' a trailing separator are skipped. A single address is passed as given, without
                ' trimming.
                If e.EMail.Contains(",") Or e.EMail.Contains(";") Then
                    'user wants to email multiple recipients
                    Dim TempTo As New List(Of String)
                    TempTo.AddRange(e.EMail.Split(",".ToCharArray))
                    Dim TempTo2 As New List(Of String)
                    For Each EMailList As String In TempTo
                        TempTo2.AddRange(EMailList.Split(";".ToCharArray))
                    Next
                    For Each EmailTo As String In TempTo2
                        If Not String.IsNullOrEmpty(EmailTo) Then
                            .To(EmailTo.Trim)
                        End If
                    Next
                Else
                    'just one
                    .To(e.EMail)
                End If
                .From = e.EMailFrom
                .Subject = e.Subject
                ' Text that does not begin with the exact "<!DOCTYPE html>" prefix gets its line
                ' breaks turned into <BR>. LF is first widened to CRLF so both styles convert, for
                ' example "a\nb\r\nc" becomes "a<BR>b<BR>c".
                If Not e.Message.StartsWith("<!DOCTYPE html>") Then
                    .Body = e.Message.Replace(vbLf, vbCrLf).Replace(vbCrLf, "<BR>")
                Else
                    .Body = e.Message
                End If
                ' With no plain-text part supplied, the original message, before any <BR>
                ' conversion, is used as the plain text.
                .PlainText = IIf(String.IsNullOrEmpty(e.PlainText), e.Message, e.PlainText)
                .ServerAddress = e.ServerIP
                .ServerPort = e.Port
                ' IsHtml is not set in this method; it carries whatever value the event args hold
                ' after the handlers ran.
                .IsHtml = e.IsHtml
                Try
                    ' One immediate retry follows any exception from the first attempt. The first
                    ' exception is discarded, and only the second is written to debug output.
                    .Send()
                    Return True
                Catch ex As Exception
                    Try
                        .Send()
                        Return True
                    Catch ex2 As Exception
                        Debug.Print(ex2.Message)
                    End Try
                    'fail silently
                End Try
            End With
            ' Reached only when both send attempts threw.
            Return False
        End Function

#End Region

#Region "Log Functions"
#End Region

    End Class

End Namespace
