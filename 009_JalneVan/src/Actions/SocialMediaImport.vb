' Searches the Twitter API for a configured phrase, keeps only tweets whose creation date is the
' local current date, renders them as an HTML (or Aspose PDF) summary, and stores the result as a
' "Twitter Summary" document on a project file keyed by media, date and search phrase.
' ConfigScreen and ConfigSave move settings between the SocialMediaImportUC controls and the
' private fields, which Execute later reads. Execute calls GetBearerToken first and passes the
' token to GetTweetCollection. It filters the tweets with FindTodayTweets, then finds or creates
' the file and document, using SetDefaultValue to fill empty fields on a new file. The Twitter
' namespace classes are the JSON data contracts that responses are read into, and the Facebook
' namespace classes are plain property holders.
Imports System.Globalization
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Text

Namespace Actions
	''' <summary>
	''' Action for importing social media posts into a project as a summary document.
	''' </summary>
	Public Class SocialMediaImport
		Inherits Action

		''' <summary>
		''' Media types that we can import
		''' </summary>
		Public Enum MediaEnum
			''' <summary>
			''' The values are 0 (Twitter), 1 (Facebook) and 2 (LinkedIn). The config code converts
			''' combo box indexes to and from this enum directly, so the order of the cboMedia items
			''' must match. Execute writes the member name, such as "Twitter", into the media field.
			''' </summary>
			Twitter
			Facebook
			LinkedIn
		End Enum

		Private m_Media As MediaEnum
		Private m_SearchPhrase As String
		Private m_Title As String
		''' <summary>
		''' A value of zero in the project ID or in any of the field numbers means nothing was
		''' selected on the config screen; Execute passes these values to the project lookup and the
		''' file filter as they are.
		''' </summary>
		Private m_ProjectID As Long = 0
		''' <summary>
		''' Each field number names one project field. It is used once as a search filter when
		''' finding an existing file, and again as the field to set on a newly created file.
		''' </summary>
		Private m_SearchPhraseFieldNumber As Integer = 0
		Private m_DateFieldNumber As Integer = 0
		Private m_MediaFieldNumber As Integer = 0

		''' <summary>
		''' Gets or sets the media type
		''' </summary>
		Public Property Media() As MediaEnum
			Get
				Return m_Media
			End Get
			Set(value As MediaEnum)
				m_Media = value
			End Set
		End Property

		''' <summary>
		''' The search phrase
		''' </summary>
		Public Property SearchPhrase As String
			Get
				Return m_SearchPhrase
			End Get
			Set(value As String)
				m_SearchPhrase = value
			End Set
		End Property

		''' <summary>
		''' The file title
		''' </summary>
		Public Property Title As String
			Get
				Return m_Title
			End Get
			Set(value As String)
				m_Title = value
			End Set
		End Property

		''' <summary>
		''' The project
		''' </summary>
		Public Property ProjectID As Long
			Get
				Return m_ProjectID
			End Get
			Set(value As Long)
				m_ProjectID = value
			End Set
		End Property

		''' <summary>
		''' The search phrase field
		''' </summary>
		Public Property SearchPhraseFieldNumber As Integer
			Get
				Return m_SearchPhraseFieldNumber
			End Get
			Set(value As Integer)
				m_SearchPhraseFieldNumber = value
			End Set
		End Property

		''' <summary>
		''' The date field
		''' </summary>
		Public Property DateFieldNumber As Integer
			Get
				Return m_DateFieldNumber
			End Get
			Set(value As Integer)
				m_DateFieldNumber = value
			End Set
		End Property

		''' <summary>
		''' The media field
		''' </summary>
		Public Property MediaFieldNumber As Integer
			Get
				Return m_MediaFieldNumber
			End Get
			Set(value As Integer)
				m_MediaFieldNumber = value
			End Set
		End Property

		''' <summary>
		''' Returns the tweets which were tweeted today
		''' </summary>
		''' <param name="Tweet">Tweet object</param>
		''' <returns></returns>
		Private Function FindTodayTweets(Tweet As Twitter.Tweet) As Boolean
			' Used as the predicate for List.FindAll. It parses the raw created_at text, for
			' example "Wed Aug 27 13:08:45 +0000 2008", using the fixed invariant-culture pattern,
			' then compares only the calendar date.
			Dim DateCreated As Date
			'Convert Twitter Date format into DateTime
			If Date.TryParseExact(Tweet.DateCreated, "ddd MMM d HH:mm:ss +0000 yyyy", CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, DateCreated) Then
				' The UTC clock time is converted to local time, so its calendar date is
				' compared with the local machine's date.
				If Date.Compare(DateCreated.Date(), DateAndTime.Today.Date) = 0 Then
					Return True
				Else
					Return False
				End If
			Else
				' A missing or unparsable created_at value drops the tweet from the summary
				' instead of failing the import.
				Return False
			End If
		End Function

		''' <summary>
		''' Returns the bearer token which is required to call the Twitter API
		''' </summary>
		''' <returns>String containing BearerToken</returns>
		Private Function GetBearerToken() As String
			' Obtains an application-only token by POSTing the resource request body to the token
			' endpoint, with the consumer credentials sent as HTTP Basic authentication.
			Dim PostWebRequest As HttpWebRequest = WebRequest.Create("https://api.twitter.com/oauth2/token")
			PostWebRequest.Method = "POST"

			PostWebRequest.UserAgent = My.Resources.SocialMediaImport_TwitterUserAgent
			PostWebRequest.Host = My.Resources.SocialMediaImport_TwitterHost
			PostWebRequest.Headers.Add("Accept-Encoding", "gzip")
			' The credentials resource string is encoded as UTF-8 bytes and then as Base64 to form
			' the Basic header value.
			PostWebRequest.Headers.Add("Authorization", "Basic " &
					 Convert.ToBase64String(Encoding.UTF8.GetBytes(My.Resources.SocialMediaImport_TwitterConsumerKeyAndPrivate)))

			' The response is decompressed automatically, so the JSON serializer receives plain
			' text rather than gzip bytes.
			PostWebRequest.AutomaticDecompression = DecompressionMethods.GZip
			PostWebRequest.ContentType = My.Resources.SocialMediaImport_TwitterRequestContentType

			'Build the string for Post
			Dim PostItems As String = My.Resources.SocialMediaImport_TwitterRequestData
			Dim PostData As Byte() = Encoding.UTF8.GetBytes(PostItems)
			' The body length must be set before the request stream is opened, because the length
			' is sent along with the headers.
			PostWebRequest.ContentLength = PostData.Length

			Dim Stream As IO.Stream = PostWebRequest.GetRequestStream()
			Stream.Write(PostData, 0, PostData.Length)
			Stream.Close()

			Dim Response As HttpWebResponse = Nothing
			Try
				Response = PostWebRequest.GetResponse
			Catch ex As Exception
				' Any network or HTTP error is replaced by a resource message, so the original
				' exception detail does not reach Execute.
				Throw New Exception(My.Resources.SocialMediaImport_Twitter_ErrorInBearerResponse)
			End Try

			Dim Serializer As New DataContractJsonSerializer(GetType(Twitter.BearerToken))
			Dim BearerToken As Twitter.BearerToken = Nothing
			Dim BearerTokenString As String = String.Empty
			Try
				BearerToken = Serializer.ReadObject(Response.GetResponseStream())
				BearerTokenString = BearerToken.AccessToken
			Catch ex As Exception
				' The response is closed before the exception is thrown, so a bad token payload
				' does not leave the connection open.
				Response.Close()
				Throw New Exception(My.Resources.SocialMediaImport_Twitter_ErrorInBearerToken)
			End Try

			Response.Close()

			' This can be empty or Nothing if the JSON had no access_token member; Execute then
			' skips the search.
			Return BearerTokenString
		End Function

		''' <summary>
		''' Returns tweets (with pagination) containing the search keyword
		''' </summary>
		''' <param name="BearerToken">Bearer token to call Twitter Api</param>
		''' <param name="SearchKeyWord">Search key work to look for in the tweets</param>
		''' <returns>List of Tweet objects</returns>
		Private Function GetTweetCollection(BearerToken As String, SearchKeyWord As String) As List(Of Twitter.Tweet)

			'The filter for search: We are searching for search phrase, asking to not returning any entites
			Dim filters As String = $"?q={Uri.EscapeDataString(If(SearchKeyWord, String.Empty))}&include_entities=false&count=100"

			' Tweets from every fetched page are added to this list in the order they arrive, so
			' duplicates across pages are not removed.
			Dim TweetCollection As New List(Of Twitter.Tweet)
			Dim response As HttpWebResponse = Nothing
			'This loop is used to break tweets into multiple pages, at most five.
			Dim LoopCondition As Boolean = True
			' The counter starts at 1 and the loop runs while it is at most 5. That allows five
			' requests, each asking for up to 100 tweets, for at most 500 tweets in total.
			Dim CounterLoop As Integer = 1  'Counter loop
			Do
				If LoopCondition = True AndAlso Not String.IsNullOrEmpty(filters) Then

					' On the first pass, filters holds the escaped query. For example, the phrase
					' "a b" gives "?q=a%20b&include_entities=false&count=100". A Nothing phrase
					' becomes an empty q value.
					Dim request As HttpWebRequest = WebRequest.Create($"https://api.twitter.com/1.1/search/tweets.json{filters}")
					request.AutomaticDecompression = DecompressionMethods.GZip
					request.Method = "GET"
					request.Host = My.Resources.SocialMediaImport_TwitterHost
					request.Headers.Add("Authorization", "Bearer " & BearerToken)
					request.Headers.Add("Accept-Encoding", "gzip")
					request.UserAgent = My.Resources.SocialMediaImport_TwitterUserAgent

					Try
						'get the response
						response = request.GetResponse
					Catch ex As Exception
						' As with the token request, the real failure is replaced by a resource
						' message before it reaches Execute.
						Throw New Exception(My.Resources.SocialMediaImport_Twitter_ErrorInTweetResponse)
					End Try

					'Check the status
					If response IsNot Nothing Then
						Dim Serializer As New DataContractJsonSerializer(GetType(Twitter.ResponseData))
						Dim ResponseDataObject As Twitter.ResponseData = Nothing
						Try
							' If a page has no statuses array, ToList throws. That case is
							' reported as ErrorInFetchingTweets after the response is closed.
							ResponseDataObject = Serializer.ReadObject(response.GetResponseStream)
							'Add the tweets in the List
							TweetCollection.AddRange(ResponseDataObject.Tweets.ToList)
						Catch ex As Exception
							response.Close()
							Throw New Exception(My.Resources.SocialMediaImport_Twitter_ErrorInFetchingTweets)
						End Try

						'Check the response for the object
						If ResponseDataObject IsNot Nothing Then
							'Check the 'Next_Results' from the response and set the filters equal to that
							If ResponseDataObject.Search_Metadata IsNot Nothing AndAlso ResponseDataObject.Search_Metadata.Next_Results IsNot Nothing AndAlso
							  Not String.IsNullOrEmpty(ResponseDataObject.Search_Metadata.Next_Results.ToString) Then
								' next_results is already a full query string beginning with "?",
								' so it replaces the whole filter. include_entities=false is
								' appended so that later pages also request no entities.
								filters = $"{ResponseDataObject.Search_Metadata.Next_Results.ToString}&include_entities=false"
							Else
								'If no more pages, exit loop
								response.Close()
								' A missing or empty next_results means this was the last page.
								' The response is closed here because Exit Do skips the Close call
								' below.
								Exit Do
							End If

							'set the 'LoopCondition' appropriately
							If ResponseDataObject.Tweets IsNot Nothing Then
								' An empty page stops the paging even when next_results is
								' present.
								LoopCondition = IIf(ResponseDataObject.Tweets.Count > 0, True, False)
							End If
						Else
							Exit Do
						End If
						'Close the response
						response.Close()
					Else
						Exit Do
					End If
				Else
					Exit Do
				End If
				CounterLoop = CounterLoop + 1  'Increase the counter loop
			Loop While CounterLoop <= 5
			Return TweetCollection
		End Function

		''' <summary>
		''' Called when Config File is saved from Action ConfigSave form
		''' </summary>
		''' <param name="UC"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
			' Copies the control values into the fields. For each combo box, a SelectedIndex of -1
			' is stored as 0 rather than as a project ID or field number.
			Dim config As SocialMediaImportUC = UC
			m_Title = config.txtTitle.Text
			' The combo index is stored directly as the enum value. An unselected box gives -1,
			' which is not a defined member.
			m_Media = config.cboMedia.SelectedIndex
			m_SearchPhrase = config.txtSearchPhrase.Text
			If config.cboProject.SelectedIndex = -1 Then
				m_ProjectID = 0
			Else
				m_ProjectID = DirectCast(config.cboProject.SelectedItem, Project).ProjectID
			End If
			If config.cboMediaField.SelectedIndex = -1 Then
				m_MediaFieldNumber = 0
			Else
				m_MediaFieldNumber = DirectCast(config.cboMediaField.SelectedItem, Field).Number
			End If
			If config.cboDateField.SelectedIndex = -1 Then
				m_DateFieldNumber = 0
			Else
				m_DateFieldNumber = DirectCast(config.cboDateField.SelectedItem, Field).Number
			End If
			If config.cboSearchPhraseField.SelectedIndex = -1 Then
				m_SearchPhraseFieldNumber = 0
			Else
				m_SearchPhraseFieldNumber = DirectCast(config.cboSearchPhraseField.SelectedItem, Field).Number
			End If
			Return True
		End Function

		''' <summary>
		''' Called when the Actions Config Screen is loaded
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
			' Builds the control from the saved fields. The field combo boxes are filled only for
			' the project that ends up selected.
			Dim config As New SocialMediaImportUC
			config.txtTitle.Text = m_Title
			config.cboMedia.SelectedIndex = m_Media
			config.txtSearchPhrase.Text = m_SearchPhrase

			'Bind projects combo box
			If Context.Business.Projects.Count <= 0 Then
				Context.Business.Projects.Fill()
			End If
			'Convert to a list
			Dim ProjectsList As New List(Of Project)
			For Each P As Project In Context.Business.Projects
				ProjectsList.Add(P)
			Next
			config.cboProject.DisplayMember = "Name" 'Set Display Member and Value member
			config.cboProject.ValueMember = "ProjectID"
			config.cboProject.DataSource = ProjectsList
			' Binding a non-empty list selects the first item, so when no project matches the
			' stored ID, the first project stays selected.
			For i As Integer = 0 To config.cboProject.Items.Count - 1
				Dim item As Project = config.cboProject.Items(i)
				If item.ProjectID = m_ProjectID Then
					config.cboProject.SelectedIndex = i
					Exit For
				End If
			Next

			If config.cboProject.SelectedIndex > -1 Then
				Dim prjc = DirectCast(config.cboProject.SelectedItem, Project)
				If Not prjc.Fields.Filled Then prjc.Fields.Fill()
				config.cboMediaField.Items.Clear()
				config.cboDateField.Items.Clear()
				config.cboSearchPhraseField.Items.Clear()
				For Each fld As Field In prjc.Fields
					' Date-type fields appear only in the date combo box. Every other field
					' appears in both the media combo box and the search phrase combo box, at
					' independent indexes.
					If fld.Type = FBEnumerations.FieldType.DateField Then
						' Items.Add returns the new item's index, which is used to reselect the
						' stored field number.
						Dim idx = config.cboDateField.Items.Add(fld)
						If fld.Number = m_DateFieldNumber Then config.cboDateField.SelectedIndex = idx
					Else
						Dim idx = config.cboMediaField.Items.Add(fld)
						If fld.Number = m_MediaFieldNumber Then config.cboMediaField.SelectedIndex = idx
						idx = config.cboSearchPhraseField.Items.Add(fld)
						If fld.Number = m_SearchPhraseFieldNumber Then config.cboSearchPhraseField.SelectedIndex = idx
					End If
				Next
			End If

			Return config
		End Function

		''' <summary>
		''' Processes the current document, called once per document
		''' </summary>
		''' <returns></returns>
		Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

			' Counts the tweets written to the summary. It is published as FB_ItemsProcessed only
			' when the whole import succeeds.
			Dim ItemsProcessed As Integer = 0 'Variable used to set the number of files to be found ITEMSPROCESSED
			Try
				Dim BearerToken As String = String.Empty
				'Code to import twitter summary
				Dim TweetCollection As New List(Of Twitter.Tweet)
				'Check conditions for the success of search
				Try
					'Get Twitter bearer token
					BearerToken = GetBearerToken()
					' With an empty token, the collection stays empty, and a summary containing
					' only the header and footer is still stored.
					If Not String.IsNullOrEmpty(BearerToken) Then
						'Get all the search results
						Dim SearchedObject = GetTweetCollection(BearerToken, m_SearchPhrase)
						'Get all the tweets with today's date
						TweetCollection = SearchedObject.FindAll(AddressOf FindTodayTweets)
					End If
				Catch ex As Exception
					' Only the message is kept. The outer handler turns it into the FB_Message
					' context variable.
					Throw New Exception(ex.Message)
				End Try
				' The Aspose license is loaded from an embedded resource stream before any PDF
				' object is created.
				Dim PDFLicense As New Aspose.Pdf.License
				Dim PDFMemoryStream As New IO.MemoryStream(My.Resources.Aspose_Total)
				PDFLicense.SetLicense(PDFMemoryStream)

				Dim total As String = ""
				' This value chooses the rendering branch below and is also stored as the
				' Extension of any newly created document.
				Dim extension As String = "HTM"	'"PDF" or "HTM"

				Dim ReportStream As IO.MemoryStream
				Dim TweetHeader As String
				Dim TweetBody As String
				Dim TweetFooter As String
				Dim PDFDoc As New Aspose.Pdf.Document
				Dim PDFPage As Aspose.Pdf.Page = PDFDoc.Pages.Add

				'Set the template
				TweetHeader = <a><![CDATA[
				<html>
				<body>
				<span style="font-family:Arial;font-size:20pt;font-weight:bold">JalneVan Twitter Summary</span>
				<br/>
				<span style="font-family:Arial;font-size:18pt;font-weight:bold">{0} - {1}</span>
				<hr/>
			]]></a>.Value
				' The footer has no placeholders, so String.Format returns it unchanged whatever
				' argument is passed.
				TweetFooter = <a><![CDATA[
				</body>
				</html>
			]]></a>.Value
				' Body placeholders: {0} is the profile image URL, {1} the display name, {2} the
				' screen name shown after "@", {3} the tweet text, and {4} the creation time.
				TweetBody = <a><![CDATA[
				<table border="0" width="100%">
					<tr>
						<td width="48" rowspan="2">
							<img padding="5" style="height:48px;width:48px" src="{0}"/>
						</td>
						<td width="4" rowspan="2">

						</td>
						<td width="*">
							<span style="font-family:Arial;font-size:14pt;font-weight:bold;vertical-align: middle" >{1}</span>&nbsp;&nbsp;<span style="color:gray;font-family:Arial;font-size:12pt;font-weight:bold;vertical-align: middle" >@{2}</span>
						</td>
					</tr>
					<tr>
						<td>
							<span style="font-family:Arial;font-size:12pt">{3}</span>
						</td>
					</tr>
					<tr>
						<td colspan="3">
							<span style="color:gray;font-family:Arial;font-size:8pt" >Published: {4}</span>
						</td>
					</tr>
				</table>
				<hr/>
			]]></a>.Value

				'PDF Processing
				If extension = "PDF" Then
					' In the PDF branch, the header and footer become page stamps, and each
					' tweet's HTML becomes a text fragment in the page paragraphs, while the same
					' markup is also gathered in total.
					For Each tw As Twitter.Tweet In TweetCollection
						'Only add the report header to the first tweet found
						If ItemsProcessed = 0 Then
							' The header is added only while ItemsProcessed is 0. Because the
							' counter resets after every eighth tweet, this also holds for the
							' ninth, seventeenth and later tweets.
							Dim header = String.Format(TweetHeader, WebUtility.HtmlEncode(Date.Today.ToString("d")), WebUtility.HtmlEncode(m_SearchPhrase))
							total = total & header

							Dim txtStamp As Aspose.Pdf.TextStamp
							txtStamp = New Aspose.Pdf.TextStamp(header)
							txtStamp.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.None
							txtStamp.VerticalAlignment = Aspose.Pdf.VerticalAlignment.Top
							PDFPage.AddStamp(txtStamp)
						End If

						' Every value is HTML-encoded. The "+0000" offset is removed from the
						' date, so "Wed Aug 27 13:08:45 +0000 2008" becomes "Wed Aug 27 13:08:45
						' 2008", with two spaces.
						Dim body = String.Format(TweetBody, WebUtility.HtmlEncode(tw.User.Profile_Image_Url), WebUtility.HtmlEncode(tw.User.Name), WebUtility.HtmlEncode(tw.User.Screen_Name), WebUtility.HtmlEncode(tw.TweetText), WebUtility.HtmlEncode(tw.DateCreated.Replace("+0000", "")))
						total = total & body

						Dim pdfTweet As New Aspose.Pdf.Text.TextFragment(body)
						PDFPage.Paragraphs.Add(pdfTweet)
						ItemsProcessed = ItemsProcessed + 1
						' After every eighth tweet, the literal "#$NP" fragment is added and the
						' counter is reset, so in this branch ItemsProcessed counts only the
						' tweets since the last reset.
						If ItemsProcessed Mod 8 = 0 Then
							PDFPage.Paragraphs.Add(New Aspose.Pdf.Text.TextFragment("#$NP"))
							ItemsProcessed = 0
						End If
					Next

					Dim footer = String.Format(TweetFooter, Date.Today.ToString("d"))
					total = total & footer
					Dim txtStampFooter As Aspose.Pdf.TextStamp
					txtStampFooter = New Aspose.Pdf.TextStamp(footer)
					txtStampFooter.BottomMargin = 10
					txtStampFooter.HorizontalAlignment = Aspose.Pdf.HorizontalAlignment.None
					txtStampFooter.VerticalAlignment = Aspose.Pdf.VerticalAlignment.Bottom
					PDFPage.AddStamp(txtStampFooter)
					ReportStream = New IO.MemoryStream
					' The PDF document is saved into a new memory stream, which is then stored as
					' the document content.
					PDFDoc.Save(ReportStream)
				Else
					' In the HTML branch, the header is written once even when no tweets were
					' found, followed by one body block per tweet and the footer.
					Dim header = String.Format(TweetHeader, WebUtility.HtmlEncode(Date.Today.ToString("d")), WebUtility.HtmlEncode(m_SearchPhrase))
					total = total & header
					For Each tw As Twitter.Tweet In TweetCollection
						Dim body = String.Format(TweetBody, WebUtility.HtmlEncode(tw.User.Profile_Image_Url), WebUtility.HtmlEncode(tw.User.Name), WebUtility.HtmlEncode(tw.User.Screen_Name), WebUtility.HtmlEncode(tw.TweetText), WebUtility.HtmlEncode(tw.DateCreated.Replace("+0000", "")))
						total = total & body
						ItemsProcessed = ItemsProcessed + 1
					Next

					Dim footer = String.Format(TweetFooter, Date.Today.ToString("d"))
					total = total & footer
					' Written as UTF-8 with a byte order mark, so characters that HtmlEncode left
					' unencoded are kept.
					ReportStream = New IO.MemoryStream(Encoding.UTF8.GetBytes(ChrW(&HFEFF) & total))
				End If
				ReportStream.Seek(0, IO.SeekOrigin.Begin)

				'Get the project and file search
				Dim prjc As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_ProjectID)
				prjc.Fields.Fill()
				' The file is matched on the media name, today's date and the phrase. In the
				' custom format "yyyy/MM/dd", "/" is replaced by the current culture's date
				' separator.
				prjc.Files.Filter.Field(m_MediaFieldNumber) = m_Media.ToString
				prjc.Files.Filter.Field(m_DateFieldNumber) = Date.Today.ToString("yyyy/MM/dd")
				prjc.Files.Filter.Field(m_SearchPhraseFieldNumber) = m_SearchPhrase
				prjc.Files.Fill()

				If prjc.Files.Count > 0 Then
					' When several files match, only the first one returned is used.
					Dim File As File = prjc.Files.Item(0)
					File.Documents.Fill()
					Dim objDoc As Document = Nothing
					' The loop does not exit early, so if several documents match, ignoring case,
					' the last one is the one overwritten.
					For Each doc As Document In File.Documents
						If doc.Name.ToUpper = "TWITTER SUMMARY" AndAlso doc.Divider.ToUpper = "TWITTER" Then
							objDoc = doc
						End If
					Next
					If objDoc IsNot Nothing Then
						' Only the content is replaced. The existing document keeps its extension,
						' divider and name.
						objDoc.BinaryData = ReportStream.ToArray
						Context.Business.SaveObjectItem(objDoc)
					Else
						Dim objDocument As Document = File.Documents.AddNew
						objDocument.Extension = extension
						objDocument.Divider = "TWITTER"
						objDocument.BinaryData = ReportStream.ToArray
						objDocument.Name = "Twitter Summary"
						Context.Business.SaveObjectItem(objDocument)
					End If
				Else
					' No file matched, so a new file is created with the same three key values
					' that the filter used.
					Dim File As File = prjc.Files.AddNew
					File.Field(m_MediaFieldNumber) = m_Media.ToString
					File.Field(m_DateFieldNumber) = Date.Today.ToString("yyyy/MM/dd")
					File.Field(m_SearchPhraseFieldNumber) = m_SearchPhrase

					If prjc IsNot Nothing AndAlso Not prjc.Fields.Filled Then
						prjc.Fields.Fill()
					End If

					' Any field still empty after the three key values are set receives that
					' field's default value, with its tokens expanded.
					For Each fld As Field In prjc.Fields
						If String.IsNullOrEmpty(File.Field(fld.Number)) Then
							File.Field(fld.Number) = SetDefaultValue(fld.Number, ProjectID)
						End If
					Next

					' The file is saved before its document is added and saved.
					Context.Business.SaveObjectItem(File)
					Dim objDocument As Document = File.Documents.AddNew
					objDocument.Extension = extension
					objDocument.Divider = "TWITTER"
					objDocument.BinaryData = ReportStream.ToArray
					objDocument.Name = "Twitter Summary"
					Context.Business.SaveObjectItem(objDocument)
				End If

			Catch ex As Exception
				' Quotes in the message are doubled and each newline becomes the text " & vbcrlf &
				' ". For example, Say "hi" becomes Say ""hi"".
				FBFunctions.SetContextVariable("FB_Message", String.Format("Social Media Error[101]: {0}", ex.Message.Replace("""", """""").Replace(Environment.NewLine, """ & vbcrlf & """)), FBEnumerations.ObjectType.RoutePath, Context)
				' Failures still return Normal. The failure shows up only in FB_Message, and
				' FB_ItemsProcessed is not set.
				Return FBEnumerations.RoutingRuleResult.Normal
			End Try

			'Set the context variable to find the documents
			FBFunctions.SetContextVariable("FB_ItemsProcessed", ItemsProcessed.ToString, FBEnumerations.ObjectType.RoutePath, Context)
			'Return normally
			Return FBEnumerations.RoutingRuleResult.Normal
		End Function

		''' <summary>
		''' Method to set the default value of the field
		''' </summary>
		''' <param name="FieldNumber">Field NUmber of the field</param>
		''' <param name="ProjectID">Project ID to which field belongs</param>
		''' <returns>String containing the default value of Field set to the string after replacing correct values.</returns>
		Private Function SetDefaultValue(FieldNumber As Long, ProjectID As Long) As String
			' Looks up the field's default value in the given project and expands its tokens. The
			' result is empty when there is no business context, when the field is not found, or
			' when the default is empty.
			Dim DefaultValue As String = String.Empty
			If Context.Business IsNot Nothing Then
				Dim Project As Project = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
				Project.Fields.Fill()
				If Project.Fields.FindField(FieldNumber) IsNot Nothing Then
					DefaultValue = Project.Fields.FindField(FieldNumber).DefaultValue
				End If
			End If
			' Each token is detected case-insensitively through ToUpper and then replaced, so
			' "Created $$DATE$$" becomes "Created " followed by the short date. No token contains
			' another, so the order of these checks does not matter.
			If DefaultValue.ToUpper.Contains("$$DATE$$") Then
				DefaultValue = Replace(DefaultValue, "$$DATE$$", Date.Now.ToShortDateString)
			End If
			If DefaultValue.ToUpper.Contains("$$TIME$$") Then
				DefaultValue = Replace(DefaultValue, "$$TIME$$", Date.Now.ToShortTimeString)
			End If
			If DefaultValue.ToUpper.Contains("$$NOW$$") Then
				' $$NOW$$ and $$DATETIME$$ both expand to the full current date and time in the
				' current culture's general format.
				DefaultValue = Replace(DefaultValue, "$$NOW$$", Date.Now.ToString)
			End If
			If DefaultValue.ToUpper.Contains("$$DATETIME$$") Then
				DefaultValue = Replace(DefaultValue, "$$DATETIME$$", Date.Now.ToString)
			End If
			If DefaultValue.ToUpper.Contains("$$USER$$") Then
				' The user tokens read LoggedInUser from the context, whose Business object was
				' checked for Nothing only when looking up the field.
				DefaultValue = Replace(DefaultValue, "$$USER$$", Context.Business.LoggedInUser.Name)
			End If
			If DefaultValue.ToUpper.Contains("$$USERID$$") Then
				DefaultValue = Replace(DefaultValue, "$$USERID$$", Context.Business.LoggedInUser.ID)
			End If
			If DefaultValue.ToUpper.Contains("$$CONTACT$$") Then
				DefaultValue = Replace(DefaultValue, "$$CONTACT$$", Context.Business.LoggedInUser.DisplayName)
			End If
			Return DefaultValue
		End Function

		''' <summary>
		''' Icon for display
		''' </summary>
		Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
			Get
				Return My.Resources.ARR_SendEmail
			End Get
		End Property

		''' <summary>
		''' Descriptions for display
		''' </summary>
		Public Overrides ReadOnly Property LongDescription As String
			Get
				Return "Import items to the Indexing Queue from Twitter, Facebook, and LinkedIn."
			End Get
		End Property

		''' <summary>
		''' Name for Display
		''' </summary>
		Public Overrides ReadOnly Property ShortDescription As String
			Get
				Return "Social Media Import"
			End Get
		End Property

		''' <summary>
		''' Used when saving config.  The message that is sent back will be displayed to the user.
		''' </summary>
		''' <param name="message"></param>
		''' <returns></returns>
		Public Overrides Function Validate(ByRef message As String) As Boolean
			' Any configuration is accepted, and the message is left unchanged.
			Return True
		End Function

	End Class

End Namespace

Namespace Actions.Twitter

	''' <summary>
	''' The data contract for a search response: "statuses" holds the tweets, and "search_metadata"
	''' holds the paging details that GetTweetCollection reads.
	''' </summary>
	<DataContract>
	Class ResponseData
		Private m_Tweets As Tweet()
		Private m_Search_Metadata As Search_Metadata
		<DataMember(Name:="statuses")>
		Public Property Tweets As Tweet()
			Get
				Return m_Tweets
			End Get
			Set(value As Tweet())
				m_Tweets = value
			End Set
		End Property
		<DataMember(Name:="search_metadata")>
		Public Property Search_Metadata As Search_Metadata
			Get
				Return m_Search_Metadata
			End Get
			Set(value As Search_Metadata)
				m_Search_Metadata = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Only next_results is read when paging. It holds a query string that begins with "?" and is
	''' used as the next request's filter.
	''' </summary>
	<DataContract>
	Class Search_Metadata
		Private m_Max_id As String
		Private m_Next_Results As String
		Private m_Refresh_Url As String
		<DataMember(Name:="max_id")>
		Public Property Max_id As String
			Get
				Return m_Max_id
			End Get
			Set(value As String)
				m_Max_id = value
			End Set
		End Property

		<DataMember(Name:="next_results")>
		Public Property Next_Results As String
			Get
				Return m_Next_Results
			End Get
			Set(value As String)
				m_Next_Results = value
			End Set
		End Property

		<DataMember(Name:="refresh_url")>
		Public Property Refresh_Url As String
			Get
				Return m_Refresh_Url
			End Get
			Set(value As String)
				m_Refresh_Url = value
			End Set
		End Property
	End Class

	''' <summary>
	''' created_at is kept as the raw text. FindTodayTweets parses it, and Execute displays it with
	''' the offset removed.
	''' </summary>
	<DataContract>
	Class Tweet
		Private m_DateCreated As String
		Private m_TweetText As String
		Private m_User As User

		<DataMember(Name:="created_at")>
		Public Property DateCreated As String
			Get
				Return m_DateCreated
			End Get
			Set(value As String)
				m_DateCreated = value
			End Set
		End Property

		<DataMember(Name:="text")>
		Public Property TweetText As String
			Get
				Return m_TweetText
			End Get
			Set(value As String)
				m_TweetText = value
			End Set
		End Property

		<DataMember(Name:="user")>
		Public Property User As User
			Get
				Return m_User
			End Get
			Set(value As User)
				m_User = value
			End Set
		End Property
	End Class

	''' <summary>
	''' The author details that fill the name, screen name and image placeholders of each summary
	''' row.
	''' </summary>
	<DataContract>
	Class User
		Private m_Name As String
		Private m_Screen_Name As String
		Private m_Profile_Image_Url As String

		<DataMember(Name:="name")>
		Public Property Name As String
			Get
				Return m_Name
			End Get
			Set(value As String)
				m_Name = value
			End Set
		End Property

		<DataMember(Name:="screen_name")>
		Public Property Screen_Name As String
			Get
				Return m_Screen_Name
			End Get
			Set(value As String)
				m_Screen_Name = value
			End Set
		End Property

		<DataMember(Name:="profile_image_url")>
		Public Property Profile_Image_Url As String
			Get
				Return m_Profile_Image_Url
			End Get
			Set(value As String)
				m_Profile_Image_Url = value
			End Set
		End Property
	End Class

	''' <summary>
	''' The DataMember attributes sit on the private fields, so the serializer reads token_type and
	''' access_token into the fields, and the properties simply expose them.
	''' </summary>
	<DataContract>
	Class BearerToken
		<DataMember(Name:="token_type")>
		Private m_token_type As String
		<DataMember(Name:="access_token")>
		Private m_AccessToken As String
		Public Property Token_Type As String
			Get
				Return m_token_type
			End Get
			Set(value As String)
				m_token_type = value
			End Set
		End Property
		Public Property AccessToken As String
			Get
				Return m_AccessToken
			End Get
			Set(value As String)
				m_AccessToken = value
			End Set
		End Property

	End Class

End Namespace

Namespace Actions.Facebook

	''' <summary>
	''' The name is bracketed because From is a Visual Basic keyword. Properties with no access
	''' modifier are Public in a class, and their lowercase names mirror the JSON member names.
	''' </summary>
	Public Class [From]
		Private m_name As String
		Private m_category As String
		Private m_id As String

		Property name As String
			Get
				Return m_name
			End Get
			Set(value As String)
				m_name = value
			End Set
		End Property
		Property category As String
			Get
				Return m_category
			End Get
			Set(value As String)
				m_category = value
			End Set
		End Property
		Property id As String
			Get
				Return m_id
			End Get
			Set(value As String)
				m_id = value
			End Set
		End Property
	End Class

	''' <summary>
	''' The name is bracketed because Like is a Visual Basic keyword. The class holds one liker's
	''' name and id.
	''' </summary>
	Public Class [Like]
		Private m_name As String
		Private m_id As String

		Property name As String
			Get
				Return m_name
			End Get
			Set(value As String)
				m_name = value
			End Set
		End Property
		Property id As String
			Get
				Return m_id
			End Get
			Set(value As String)
				m_id = value
			End Set
		End Property
	End Class

	''' <summary>
	''' A list of likes in data, plus a separate count value that is not derived from the list.
	''' </summary>
	Public Class Likes
		Private m_data As List(Of [Like])
		Private m_count As Integer

		Property data As List(Of [Like])
			Get
				Return m_data
			End Get
			Set(value As List(Of [Like]))
				m_data = value
			End Set
		End Property
		Property count As Integer
			Get
				Return m_count
			End Get
			Set(value As Integer)
				m_count = value
			End Set
		End Property
	End Class

	''' <summary>
	''' The author of a comment, holding a name and id only.
	''' </summary>
	Public Class CommentFrom
		Private m_name As String
		Private m_id As String

		Property name As String
			Get
				Return m_name
			End Get
			Set(value As String)
				m_name = value
			End Set
		End Property
		Property id As String
			Get
				Return m_id
			End Get
			Set(value As String)
				m_id = value
			End Set
		End Property
	End Class

	''' <summary>
	''' A single comment with its author, message text and raw created_time string. The from
	''' property is bracketed because From is a keyword.
	''' </summary>
	Public Class Comment
		Private m_id As String
		Private m_from As CommentFrom
		Private m_message As String
		Private m_created_time As String

		Property id As String
			Get
				Return m_id
			End Get
			Set(value As String)
				m_id = value
			End Set
		End Property
		Property [from] As CommentFrom
			Get
				Return m_from
			End Get
			Set(value As CommentFrom)
				m_from = value
			End Set
		End Property
		Property message As String
			Get
				Return m_message
			End Get
			Set(value As String)
				m_message = value
			End Set
		End Property
		Property created_time As String
			Get
				Return m_created_time
			End Get
			Set(value As String)
				m_created_time = value
			End Set
		End Property
	End Class

	''' <summary>
	''' A list of comments in data, plus a count that is stored independently of the list's length.
	''' </summary>
	Public Class Comments
		Private m_data As List(Of Comment)
		Private m_count As Integer

		Public Property data As List(Of Comment)
			Get
				Return m_data
			End Get
			Set(value As List(Of Comment))
				m_data = value
			End Set
		End Property
		Public Property count As Integer
			Get
				Return m_count
			End Get
			Set(value As Integer)
				m_count = value
			End Set
		End Property
	End Class

End Namespace
