' Builds and sends request notification mails for a batch of file requests, and holds shared
' helpers for site URLs, date formats and time zones, recent-file tracking, JSON escaping and JSON
' serialization. SendBulkRequestMail drives the mail path. It uses PrepareEmailHeader once for a
' common header and PrepareFileDetailList once per request for field lines and detail links. It
' sends one full mail to every file-room address of the project and a narrower mail to each user
' holding a checkout. GetSiteUrl supplies the link base, and GetDateForServerTimeZone relies on
' GetCurrentDateFormat when no format is given. GetDatabaseCulture keeps its result in the shared
' _dbCulture field.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports ProjectLink
Imports JalneVan.FBEnumerations
Imports ObjectSyncFlag = Core.Models.Enums.ObjectSyncFlag
Imports Newtonsoft.Json

Partial Public Class FBFunctions

   Public Shared Sub SendBulkRequestMail(reqCol As RequestCollection)
      Try
         ' The business object is found from the parent of the collection, and the project of the
         ' first request's file is used for the whole batch: subject, field list and links.
         Dim business = CType(reqCol.FindParent(ObjectType.Business), Business.Standard)
         Dim req = reqCol.Item(0)
         Dim file = CType(business.GetObjectItem(ObjectType.File, req.FileID), File)
         Dim project = CType(business.GetObjectItem(ObjectType.Project, file.ProjectID), Project)

         Dim fileToRequestingUserMapping As New Dictionary(Of Long, Long)
         Dim requestingUser As User = Nothing
         ' A failed lookup of the requesting user is swallowed, leaving requestingUser Nothing, so
         ' PrepareEmailHeader omits the requested-by line.
         Try
            requestingUser = CType(business.GetObjectItem(ObjectType.User, reqCol.Item(0).UserID), User)
         Catch ex As Exception

         End Try

         Dim serverUrl = GetSiteUrl(business)
         ' When the site address has no scheme, links are built from the raw ServerURL setting.
         If Not (serverUrl.ToUpper().Contains("HTTP://") Or serverUrl.ToUpper().Contains("HTTPS://")) Then serverUrl = business.Settings.GetPropertyValue("ServerURL")
         Dim recipientsList As New List(Of String)
         Dim fileDetailLinkList As New List(Of String)
         Dim heldByList As New Dictionary(Of Long, String)
         Dim checkoutUsers = New UserCollection()
         If Not (project.FileRoomEmails.Trim = String.Empty) Then
            Dim emails = project.FileRoomEmails.Split({","c})
            For Each email In emails
               If Not (email.Trim = String.Empty) Then
                  If Not (recipientsList.Contains(email.ToLower)) Then
                     recipientsList.Add(email.ToLower)
                  End If
               End If
            Next
         End If

         ' The header is kept apart from the file-room mail so that each holder mail can reuse it
         ' without the all-holders line.
         Dim sbMailBody As New Text.StringBuilder ' common part of every mail body
         sbMailBody.Append(PrepareEmailHeader(req, project.Name, requestingUser))

         Dim userSpecificMail As New Text.StringBuilder()

         userSpecificMail.Append(sbMailBody)

         For Each request As Request In reqCol
            Dim file2 As File = CType(business.GetObjectItem(ObjectType.File, request.FileID), File)
            ' Only checkouts in the checked-out state are loaded, and the first one (index 0) is
            ' taken as the holder of the file.
            file2.Checkouts.Filter.CheckoutState = CheckoutState.CheckedOut
            file2.Checkouts.Fill()
            If file2.Checkouts.Count > 0 Then
               Try
                  Dim checkoutUser As User = CType(business.GetObjectItem(ObjectType.User, file2.Checkouts(0).UserID), User)
                  Dim userDetail As String = IIf(String.IsNullOrWhiteSpace(checkoutUser.DisplayName), checkoutUser.Name, checkoutUser.DisplayName)
                  If (Not String.IsNullOrWhiteSpace(checkoutUser.Email)) Then
                     userDetail = userDetail & " (" & checkoutUser.Email & ")"
                  End If
                  ' Each holder is listed once in heldByList even when they hold several requested
                  ' files.
                  If (checkoutUsers.FindUser(checkoutUser.UserId) Is Nothing) Then
                     heldByList.Add(checkoutUser.UserId, userDetail)
                     checkoutUsers.Add(checkoutUser)
                  End If
                  ' Maps request ID to the checkout user ID. A duplicate request ID makes Add
                  ' throw, the empty Catch swallows it, and that request then is missing from the
                  ' holder mails.
                  fileToRequestingUserMapping.Add(request.RequestId, file2.Checkouts(0).UserID)
               Catch
               End Try

            End If
         Next

         If (checkoutUsers.Count > 0) Then
            Dim sbheldBy As New Text.StringBuilder
            For Each obj As System.Collections.Generic.KeyValuePair(Of Long, String) In heldByList
               sbheldBy.Append(obj.Value + ", ")
            Next
            ' Drops the trailing ", ", so holders "Ann (ann@x)" and "Bob" become "Ann (ann@x),
            ' Bob".
            sbheldBy.Remove(sbheldBy.Length - 2, 2)
            userSpecificMail.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_HeldBy, sbheldBy))
            userSpecificMail.Append(vbCrLf)
            userSpecificMail.Append(vbCrLf)
         End If

         Dim sbFileDetailList As New Text.StringBuilder

         sbFileDetailList.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_Project, project.Name))
         sbFileDetailList.Append(vbCrLf)
         sbFileDetailList.Append(vbCrLf)
         sbFileDetailList.Append(My.Resources.FBFunctions_BatchRequestMail_FileDetails)
         sbFileDetailList.Append(vbCrLf)
         sbFileDetailList.Append("==================")
         sbFileDetailList.Append(vbCrLf)

         userSpecificMail.Append(sbFileDetailList)

         ' Fields are filled and sorted once here, so PrepareFileDetailList sees Filled and keeps
         ' this order for every request.
         project.Fields.Fill()
         ' Sort our fields
         project.Fields.Sort("Order, Number")

         For Each request As Request In reqCol
            ' Each call also appends that file's detail URL to fileDetailLinkList, and the links
            ' are written after the closing separator.
            userSpecificMail.Append(PrepareFileDetailList(business, request, project, serverUrl, fileDetailLinkList))
         Next

         userSpecificMail.Append("==================" & vbCrLf & vbCrLf)

         For Each link In fileDetailLinkList
            userSpecificMail.Append(link)
            userSpecificMail.Append(vbCrLf)
         Next


         ' Every file-room address gets the same full mail, and a send failure for one address
         ' does not stop the others.
         For Each email In recipientsList
            Try
               business.SendMail(email,
                                business.DoNotReplyEmailAddress,
                                My.Resources.FBFunctions_BatchRequestMail_RequestSubject & project.Name,
                                userSpecificMail.ToString)
            Catch ex As Exception
            End Try
         Next

         ' The distinct holder IDs; each holder receives one mail covering only the requests for
         ' files they hold.
         Dim userList As List(Of Long) = fileToRequestingUserMapping.Values.AsEnumerable.Distinct.ToList
         For Each userId As Long In userList
            Dim currentUser As User = checkoutUsers.FindUser(userId)
            If Not (String.IsNullOrWhiteSpace(currentUser.Email)) Then
               Dim oneUserRequests As List(Of Long)
               oneUserRequests = fileToRequestingUserMapping.Keys.Where(Function(rid) fileToRequestingUserMapping(rid) = userId).Select(Function(rid) rid).ToList
               Dim userReqCol As New RequestCollection
               For Each requestId As Long In oneUserRequests
                  userReqCol.Add(reqCol.FindRequest(requestId))
               Next

               Dim userMail As New Text.StringBuilder()
               userMail.Append(sbMailBody)
               userMail.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_HeldBy, heldByList(userId)))
               userMail.Append(vbCrLf)
               userMail.Append(vbCrLf)
               userMail.Append(sbFileDetailList)
               ' The link list is replaced so a holder mail lists only links for that holder's own
               ' files.
               fileDetailLinkList = New List(Of String)
               For Each request As Request In userReqCol
                  userMail.Append(PrepareFileDetailList(business, request, project, serverUrl, fileDetailLinkList))
               Next

               userMail.Append("==================" & vbCrLf & vbCrLf)

               For Each link In fileDetailLinkList
                  userMail.Append(link)
                  userMail.Append(vbCrLf)
               Next

               ' Unlike the file-room sends, a failure here is not caught locally: it stops the
               ' remaining holder mails and surfaces as the FBException below.
               business.SendMail(currentUser.Email,
                                    business.DoNotReplyEmailAddress,
                                    My.Resources.FBFunctions_BatchRequestMail_RequestSubject & project.Name,
                                    userMail.ToString)
            End If
         Next

      Catch ex As Exception
         Throw New FBException(ErrorCodes.Error_None, ex)
      End Try
   End Sub

   ''' <summary>
   ''' Returns one request's text block: an optional box and pages line, then "Name = value" for
   ''' each project field. It adds the file's detail URL to FileDetailUrls as a side effect.
   ''' FBProject is ByRef, so a project loaded here when it was passed as Nothing goes back to the
   ''' caller.
   ''' </summary>
   Public Shared Function PrepareFileDetailList(FBBusiness As Business.Standard, req As Request, ByRef FBProject As Project, ServerURL As String, ByRef FileDetailUrls As List(Of String)) As String
      Try
         Dim file = CType(FBBusiness.GetObjectItem(ObjectType.File, req.FileID), File)
         Dim sb As New Text.StringBuilder

         ' A BoxID of 0 means no box, and a failed box lookup leaves the box text out without
         ' failing the request.
         If file.BoxID <> 0 Then
            Try
               Dim box As Box = CType(FBBusiness.GetObjectItem(ObjectType.Box, file.BoxID), Box)
               sb.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_Box, box.Name))
            Catch ex As Exception
            End Try
         End If

         If Not (String.IsNullOrEmpty(req.Pages)) Then
            sb.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_PagesRequested, req.Pages))
         End If

         sb.Append(vbCrLf)

         ' Lets callers pass Nothing and have the project resolved from the file.
         If (FBProject Is Nothing) Then
            FBProject = CType(FBBusiness.GetObjectItem(ObjectType.Project, file.ProjectID), Project)
         End If

         If Not FBProject.Fields.Filled Then
            FBProject.Fields.Fill()
            FBProject.Fields.Sort("Order, Number")
         End If

         For Each field As Field In FBProject.Fields
            sb.Append(String.Format("{0} = {1}, ", field.Name, file.Field(field.Number)))
         Next
         ' With no project fields, this removes the CrLf appended after the box and pages line
         ' instead.
         sb.Remove(sb.Length - 2, 2) ' Remove last Comma and Space
         sb.Append(vbCrLf)
         sb.Append(vbCrLf)
         FileDetailUrls.Add(ServerURL & "FileDetail.aspx?ProjectID=" & FBProject.ProjectID & "&FileID=" & file.FileId & vbCrLf)
         Return sb.ToString()
      Catch ex As Exception
         Throw New FBException(ErrorCodes.Error_None, ex, FBBusiness)
      End Try
   End Function

   ''' <summary>
   ''' Builds the mail header shared by every mail of a batch from the first request: the requested
   ''' formats, the requester, the reason and the due date.
   ''' </summary>
   Public Shared Function PrepareEmailHeader(req As Request, ProjectName As String, RequestingUser As User) As String
      Try
         Dim sb As New Text.StringBuilder

         sb.Append(My.Resources.FBFunctions_BatchRequestMail_RequestFormat)
         ' Formats are joined with ", " only between chosen ones, so HardCopy plus Fax gives the
         ' hardcopy text, ", ", then the fax text.
         If req.HardCopy Then
            sb.Append(My.Resources.FBFunctions_BatchRequestMail_Hardcopy)
         End If
         If req.Digital Then
            If req.HardCopy Then sb.Append(", ")
            sb.Append(My.Resources.FBFunctions_BatchRequestMail_Digital)
         End If
         If req.Fax Then
            If (req.HardCopy OrElse req.Digital) Then sb.Append(", ")
            sb.Append(My.Resources.FBFunctions_BatchRequestMail_Fax)
         End If
         sb.Append(My.Resources.FBFunctions_BatchRequestMail_MakeArrangements)
         sb.Append(vbCrLf)
         sb.Append(vbCrLf)
         If Not (RequestingUser Is Nothing) Then
            sb.Append(My.Resources.FBFunctions_BatchRequestMail_RequestedBy)
            ' Falls back to the login name when the display name is blank, and adds the e-mail in
            ' parentheses only when one exists.
            sb.Append(IIf(String.IsNullOrWhiteSpace(RequestingUser.DisplayName), RequestingUser.Name, RequestingUser.DisplayName))
            sb.Append(IIf(String.IsNullOrWhiteSpace(RequestingUser.Email), String.Empty, " (" & RequestingUser.Email & ")"))
            sb.Append(vbCrLf)
         End If

         If Not (String.IsNullOrWhiteSpace(req.Reason)) Then
            sb.Append(vbCrLf)
            sb.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_Reason, req.Reason))
            sb.Append(vbCrLf)
         End If

         ' A due date equal to 1/1/1990 is treated as not set, and the wanted-by line is skipped.
         If Not req.DueDate = CDate("1/1/1990") Then
            sb.Append(vbCrLf)
            sb.Append(String.Format(My.Resources.FBFunctions_BatchRequestMail_WantedBy, req.DueDate.ToShortDateString & " " & req.DueDate.ToLongTimeString))
         End If
         sb.Append(vbCrLf)
         sb.Append(vbCrLf)
         Return sb.ToString
      Catch ex As Exception
         Throw New FBException(ErrorCodes.Error_None, ex, Nothing)
      End Try

   End Function

   ''' <summary>
   ''' Triple-DES encrypts the combined string with the project's Encryption class, Base64-encodes
   ''' it and compares it ordinally with the given value; any exception yields False.
   ''' </summary>
   Private Shared Function ValidateSecureData(combinedString As String, actualSecureData As String) As Boolean
      Try
         ' The combined string is encrypted with triple DES and compared with the secure data.
         ' Traffic between client server and webserver is expected to be over SSL.

         Dim tripleDES As New Encryption.TripleDES()
         Dim currentAuthKey As String = Convert.ToBase64String(tripleDES.EncryptString(combinedString))

         Return currentAuthKey.Equals(actualSecureData)

      Catch ex As Exception

      End Try
      Return False

   End Function

   ''' <summary>
   ''' Returns True only for a boxed Boolean True; DBNull, Nothing and values of any other type give
   ''' False.
   ''' </summary>
   Public Shared Function DBNullSafe(value As Object) As Boolean
      Try
         If IsDBNull(value) Then
            Return False
         End If
         If TypeOf value Is Boolean Then
            Return CBool(value)
         End If
         Return False
      Catch ex As Exception
         HandleError(ex, My.Resources.Admin_Viewer_Error_Default)
         Return False
      End Try
   End Function

   Public Shared Function PageLength() As Integer
      Return 25
   End Function


   Public Shared Function WidgetPageLength() As Integer
      Return 10
   End Function

   Public Shared Function ProjectLinkRangeLength() As Integer
      Return 50
   End Function

   ''' <summary>
   ''' Obtains the base site URL as defined in JalneVan, including the protocol
   ''' </summary>
   ''' <param name="FBB">Business object whose settings are used</param>
   ''' <returns>Base URL for any objects housed within this web server</returns>
   Public Shared Function GetSiteUrl(FBB As Business.BaseBusiness) As String
      ' Settings must be filled before GetPropertyValue reads SSL or ServerURL, and CInt throws if
      ' the SSL setting is not numeric.
      Dim siteUrl As String = ""
      FBB.Settings.Fill()
      Dim useSSL As Integer = CInt(FBB.Settings.GetPropertyValue("SSL"))

      If FBB.WebURL().ToUpper() = "NOT A WEB CONNECTION" Then
         'ok, we are going to try to build our relative path dynamically
         If Not (IsNothing(System.Web.HttpContext.Current)) Then
            If Not (IsNothing(System.Web.HttpContext.Current.Request)) Then
               Dim request As System.Web.HttpRequest = System.Web.HttpContext.Current.Request
               Dim uri As System.Uri = request.Url
               siteUrl += IIf(useSSL = 1, "https", uri.Scheme) & "://" & uri.Host
               If Not (IsNothing(uri.Port)) Then
                  If (uri.Port > 0 AndAlso uri.Port <> 80 AndAlso uri.Port <> 443) Then
                     siteUrl = siteUrl & ":" & uri.Port
                  End If
               End If
               siteUrl = siteUrl & request.ApplicationPath
               If Not (siteUrl.EndsWith("/")) Then
                  siteUrl = siteUrl & "/"
               End If
            End If
         End If
      Else
         ' A configured WebURL is returned as it is, with no trailing slash added.
         siteUrl = FBB.WebURL()
      End If

      ' Last fallback is the ServerURL setting with a trailing slash. A scheme is prefixed from
      ' the SSL setting only when there is no HTTP context and the value does not already start
      ' with "http".
      If String.IsNullOrEmpty(siteUrl) Then
         siteUrl = FBB.Settings.GetPropertyValue("ServerURL")
         If Not (siteUrl.EndsWith("/")) Then
            siteUrl += "/"
         End If

         If HttpContext.Current Is Nothing Then
            If Not siteUrl.StartsWith("http") Then
               siteUrl = String.Format("{0}://{1}", IIf(useSSL, "https", "http"), siteUrl)
            End If
         End If

      End If

      Return siteUrl
   End Function

   ''' <summary>
   ''' Records a file in the logged-in user's recent-files list for one project, stored as user
   ''' extended properties keyed to that project. Older entries are trimmed, and a file already in
   ''' the list is moved to the newest position. Nothing happens when the business object is Nothing
   ''' or the project is not found.
   ''' </summary>
   Public Shared Sub AddRecentFile(fbBusiness As Business.BaseBusiness, projectId As Long, fileId As Long)
      If Not (fbBusiness Is Nothing) Then
         fbBusiness.Projects.Filter.ProjectId = projectId
         fbBusiness.Projects.Fill()
         If (fbBusiness.Projects.Count > 0) Then
            Dim project As Project = fbBusiness.Projects(0)
            fbBusiness.LoggedInUser.ExtendedProperties.Filter = New Filter.ExtendedPropertyFilter() With
               {
                  .PropertyKey = My.Resources.UserSettings_ExtendedProperty_RecentFiles,
                  .ReferenceObjectType = ObjectType.Project,
                  .ReferenceObjectID = projectId
               }
            ' Entries are sorted by KeyGroup2, the value new entries take from GetKeyGroupDate, so
            ' the loop below marks the earliest-sorted ones.
            Dim userSettings As ExtendedPropertyCollection = fbBusiness.LoggedInUser.ExtendedProperties
            userSettings.Fill()
            userSettings.Sort("KeyGroup2")

            Dim i As Integer
            ' Marks the first Count - limit entries deleted. With a limit of 10 and 12 entries,
            ' indexes 0 and 1 are marked and i ends at 2; with 10 or fewer entries it runs no
            ' times and i ends at 0.
            For i = 0 To userSettings.Count - FBFunctions.RecentFilesCountPerUserPerProject - 1
               fbBusiness.LoggedInUser.ExtendedProperties(i).SyncFlag = FBEnumerations.ObjectSyncFlag.Deleted
            Next

            ' The filtered fill loads only the requested file into project.Files. Clearing fc
            ' drops only the local reference, and project.Files still holds the loaded file.
            Dim fc As FileCollection = project.Files
            fc.Filter = New Filter.FileFilter
            fc.Filter.FileID = fileId
            fc.Fill()
            fc = Nothing

            If project.Files.Count > 0 Then
               Dim file As File = project.Files(0)
               Dim fileNumber As String
               ' The list shows the file's key value, or its ID when that is empty, cut to 20
               ' characters plus the ellipsis text.
               If String.IsNullOrEmpty(file.KeyVisualValue) Then
                  fileNumber = file.FileId.ToString
               Else
                  fileNumber = file.KeyVisualValue
               End If

               If fileNumber.Length > 20 Then
                  fileNumber = String.Format("{0} {1}", Left(fileNumber, 20), My.Resources.Ellipsis)
               End If
               Dim projExtendedProperty = From es As ExtendedProperty In fbBusiness.LoggedInUser.ExtendedProperties
                                          Where es.PropertyKey = My.Resources.UserSettings_ExtendedProperty_RecentFiles AndAlso
                                          es.KeyGroup1 = fileId.ToString
               ' An existing entry for the same file is marked deleted so that the re-added entry
               ' gets a fresh KeyGroup2.
               If projExtendedProperty IsNot Nothing AndAlso
                  projExtendedProperty.Count > 0 Then
                  For Each node As ExtendedProperty In projExtendedProperty
                     node.SyncFlag = FBEnumerations.ObjectSyncFlag.Deleted
                  Next
               Else
                  ' For a new file when the list is full, the entry at index i left by the trim
                  ' loop is also marked deleted, making room for the one added below.
                  If userSettings.Count >= FBFunctions.RecentFilesCountPerUserPerProject Then
                     fbBusiness.LoggedInUser.ExtendedProperties(i).SyncFlag = FBEnumerations.ObjectSyncFlag.Deleted
                  End If
               End If
               userSettings.Add(New ExtendedProperty With
                  {
                     .PropertyKey = My.Resources.UserSettings_ExtendedProperty_RecentFiles,
                     .PropertyValue = fileNumber,
                     .ReferenceObjectType = ObjectType.Project,
                     .ReferenceObjectID = projectId,
                     .KeyGroup1 = file.FileID.ToString,
                     .KeyGroup2 = GetKeyGroupDate()
                  })
               ' Sync writes the added entry and every entry marked Deleted in a single pass.
               userSettings.Sync()
            End If
            userSettings = Nothing
         End If
      End If

   End Sub

   ''' <summary>
   ''' Gets the User's Current dateTime format string
   ''' </summary>
   ''' <param name="request">HttpRequest</param>
   ''' <param name="includeTime">Boolean parameter to specify whether the return value needs to include the time of day or not</param>
   Public Shared Function GetCurrentDateFormat(request As HttpRequestBase, Optional includeTime As Boolean = False) As String
      ' Uses the browser's first preferred language, or en-US when the request sends none.
      ' CultureInfo throws for a name it does not recognise.
      Dim Culture As CultureInfo = Nothing

      If (request.UserLanguages IsNot Nothing) Then
         Culture = New CultureInfo(request.UserLanguages(0))
      Else
         Culture = New CultureInfo("en-US")
      End If

      Return GetCurrentDateFormat(Culture, request, includeTime)
   End Function

   ''' <summary>
   ''' Gets the User's Current dateTime format string
   ''' </summary>
   ''' <param name="cultureInfo">Current CultureInfo</param>
   ''' <param name="request">HttpRequest</param>
   ''' <param name="includeTime">Boolean parameter to specify whether the return value needs to include the time of day or not</param>
   Public Shared Function GetCurrentDateFormat(cultureInfo As CultureInfo, request As HttpRequestBase, Optional includeTime As Boolean = False) As String
      ' Also sets the thread's UI culture to cultureInfo as a side effect.
      If cultureInfo Is Nothing Then
         Throw New ArgumentNullException("cultureInfo can't be null")
      ElseIf request Is Nothing Then
         Throw New ArgumentNullException("request can't be null")
      End If

      Dim format As String = String.Empty

      If Not (request.UserLanguages Is Nothing) Then
         Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo
         ' Takes the first short-date pattern exactly 10 characters long, such as "MM/dd/yyyy".
         ' With several patterns and none of length 10, format stays empty.
         Dim allFormats As String() = cultureInfo.DateTimeFormat.GetAllDateTimePatterns("d"c)
         If allFormats.Count > 1 Then
            For Each df In allFormats
               If df.Length = 10 Then
                  format = df
                  Exit For
               End If
            Next
         Else
            format = allFormats(0)
         End If
         ' Runs before the time pattern is appended, so only the date part has lowercase m turned
         ' into month M and the minutes "mm" of the time survive.
         format = format.Replace("m", "M")

         If includeTime Then
            format = format & " " & cultureInfo.DateTimeFormat.ShortTimePattern
         End If

         Return format

      Else
         Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo
         ' Without browser languages, the fourth entry of all patterns for the culture is used.
         format = cultureInfo.DateTimeFormat.GetAllDateTimePatterns()(3)

         If includeTime Then
            format = String.Format("{0} {1}", format, cultureInfo.DateTimeFormat.ShortTimePattern)
         End If

         Return format

      End If

   End Function

   ''' <summary>
   ''' Gets dateTime value according to ServerTimeZone
   ''' </summary>
   ''' <param name="business">Business object to retrive configuration details</param>
   ''' <param name="dateTime">The input dateTime value</param>
   ''' <param name="request">The HttpRequest needed if no dateFormatOverride is specified</param>
   ''' <param name="includeTime">Determines whether to show the time or not</param>
   ''' <param name="dateFormatOverride">Override the dateFormat used when returning the value</param>
   ''' <param name="serverTimeZoneOffset">Allows you to specify a particular ServerTimeZone value for usage with default servers</param>
   Public Shared Function GetDateForServerTimeZone(business As Business.Standard, dateTime As DateTime, request As HttpRequestBase, Optional includeTime As Boolean = False, Optional dateFormatOverride As String = "", Optional serverTimeZoneOffset As String = "") As String
      ' When no format is given, the request's browser culture decides it through
      ' GetCurrentDateFormat.
      If String.IsNullOrEmpty(dateFormatOverride) Then
         dateFormatOverride = GetCurrentDateFormat(request, includeTime)
      End If
      'solve the problem about the string in lower case present in mm
      If dateFormatOverride.ToLower().Contains("mm") Then
         Dim st As String = dateFormatOverride.Substring(dateFormatOverride.ToLower().IndexOf("mm"), 2)
         ' Only a lowercase "mm" that appears before any "h" is read as a month and turned into
         ' "MM", one occurrence only, so "mm/dd/yyyy h:mm" becomes "MM/dd/yyyy h:mm".
         If st = "mm" AndAlso (dateFormatOverride.ToLower().IndexOf("h"c) < 0 OrElse dateFormatOverride.ToLower().IndexOf("mm") < dateFormatOverride.ToLower().IndexOf("h"c)) Then
            Dim r As New Regex(Regex.Escape("mm"))
            dateFormatOverride = r.Replace(dateFormatOverride, "MM", 1)
         End If
      End If
      If String.IsNullOrEmpty(serverTimeZoneOffset) Then
         If Not (business.Settings.Filled) Then
            business.Settings.Fill()
         End If
         serverTimeZoneOffset = business.Settings.GetPropertyValue("ServerTimeZone")
      End If

      Dim timezone As TimeZoneInfo = Nothing
      ' The ServerTimeZone setting is read as whole hours, and CInt throws if it is not numeric.
      Dim timezoneOffSet As New TimeSpan(CInt(serverTimeZoneOffset), 0, 0)

      Dim allTimeZones As List(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones().ToList()


      Dim centralTimeZone As New TimeSpan(-6, 0, 0)
      Dim pacificTimeZone As New TimeSpan(-8, 0, 0)
      Dim eastTimeZone As New TimeSpan(-5, 0, 0)

      ' Offsets of -6, -8 and -5 hours map to the named US zones, which carry daylight-saving
      ' rules. Any other offset takes the first system zone with the same base offset.
      If timezoneOffSet = centralTimeZone Then
         timezone = allTimeZones.FirstOrDefault(Function(x) x.Id = "Central Standard Time")
      ElseIf timezoneOffSet = pacificTimeZone Then
         timezone = allTimeZones.FirstOrDefault(Function(x) x.Id = "Pacific Standard Time")
      ElseIf timezoneOffSet = eastTimeZone Then
         timezone = allTimeZones.FirstOrDefault(Function(x) x.Id = "Eastern Standard Time")
      Else
         For Each tz In allTimeZones
            If tz.BaseUtcOffset = timezoneOffSet Then
               timezone = tz
               Exit For
            End If
         Next
      End If

      Dim returnValue As String = String.Empty

      ' With no matching zone the value is formatted unconverted. Otherwise it is treated as UTC,
      ' and ConvertTimeFromUtc throws for a DateTime whose Kind is Local.
      If IsNothing(timezone) Then
         returnValue = dateTime.ToString(dateFormatOverride)
      Else
         returnValue = TimeZoneInfo.ConvertTimeFromUtc(dateTime, timezone).ToString(dateFormatOverride)
      End If
      Return returnValue
   End Function

   ''' <summary>
   ''' Retrieves the culture used in the current database based on the value specified in the SysOptions
   ''' </summary>
   ''' <param name="business">The business object</param>
   Public Shared Function GetDatabaseCulture(business As Business.Standard) As CultureInfo
      ' The culture is cached in the shared _dbCulture field, so the report runs only until a
      ' culture has been stored.
      If Not IsNothing(_dbCulture) Then
         Return _dbCulture
      Else
         Dim report As New Report() With {.Name = "FBReport_GetDatabaseLanguageSettings", .Source = "FBReport_GetDatabaseLanguageSettings"}
         Dim ds = business.RunReport(report)
         Dim lcid = New Int32

         If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
               If ds.Tables(0).Columns.Contains("lcid") Then
                  Int32.TryParse(ds.Tables(0).Rows(0).Item("lcid").ToString(), lcid)
               End If
            End If
         End If
         ' A missing, unparsable or non-positive lcid falls back to the machine's installed UI
         ' culture.
         If lcid > 0 Then
            _dbCulture = New CultureInfo(lcid)
         Else
            _dbCulture = CultureInfo.InstalledUICulture
         End If
         ds.Dispose()
         Return _dbCulture
      End If
   End Function

   ''' <summary>
   ''' Same as the two-argument overload with newline escaping on.
   ''' </summary>
   Public Shared Function EscapeValueForJSON(value As String) As String
      Return ReplaceCharacters(value, True)
   End Function

   Public Shared Function EscapeValueForJSON(value As String, replaceNewLine As Boolean) As String
      Return ReplaceCharacters(value, replaceNewLine)
   End Function

   Private Shared Function ReplaceCharacters(value As String, replaceNewLine As Boolean) As String
      'This line prevents in case there was some double escape character, it's use search to avoid a concatenation in JS when comparing values
      value = value.Replace("\", "\\").Replace("\\\\", "\\")
      value = value.Replace(vbTab, "    ")

      ' New Lines are intentionally replaced multiple times in order to take care of Windows/Mac/Unix
      ' Extra escape characters need to be replaced for the Javascript engine to know to interpret it as a single escape
      ' needs "\\n" instead of "\n"

      If replaceNewLine Then
         ' Environment.NewLine is replaced first so a CRLF pair becomes one "\\n" rather than two.
         ' Each newline becomes the three characters backslash, backslash, n.
         value = value.Replace(Environment.NewLine, "\\n").Replace(vbCr, "\\n").Replace(vbLf, "\\n").Replace(vbCrLf, "\\n")
      End If

      ' Each double quote becomes two single quotes rather than an escaped quote.
      value = value.Replace(Chr(34), "''")

      Return value
   End Function
   Public Shared Function SerializeObjectToJson(obj As Object) As String
      ' Uses the runtime type of obj, so it must be a type DataContractJsonSerializer can handle,
      ' and Nothing throws at GetType. The output is decoded as UTF-8.
      Dim serializer As New DataContractJsonSerializer(obj.GetType())
      Using ms As New MemoryStream()
         serializer.WriteObject(ms, obj)
         Return Encoding.UTF8.GetString(ms.ToArray())
      End Using
   End Function

   Public Shared Function DeserializeJsonToObject(input As String, type As Type) As Object
      ' Reads UTF-8 JSON into an instance of the given type and returns it as Object for the
      ' caller to cast.
      Dim serializer As New DataContractJsonSerializer(type)
      Using ms As New MemoryStream(Encoding.UTF8.GetBytes(input))
         Return serializer.ReadObject(ms)
      End Using
   End Function
End Class
