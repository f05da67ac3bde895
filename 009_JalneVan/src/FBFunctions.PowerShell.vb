Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web
Imports System.Xml

Imports JalneVan.Core.DAL
Imports JalneVan.Core.DAL.DALBase
Imports JalneVan.ProjectLink
Imports JalneVan.Viewer
Imports Xceed.Compression
Imports Xceed.FileSystem
Imports System.Net.Mail

Imports log4net
Imports Newtonsoft.Json.Linq

Partial Public Class FBFunctions

  ''' <summary>
  ''' Expands $$...$$ placeholders in a field's default value. Date and time tokens are always
  ''' filled; user tokens are filled only when a logged-in user exists, so without one a token like
  ''' $$USER$$ stays literal. DefaultValue must not be Nothing, because Contains is called on it
  ''' directly.
  ''' </summary>
  Public Shared Function SetFieldDefaults(DefaultValue As String, Business As JalneVan.Business.Standard) As String

    ' Cheap pre-check: a value with no "$$" anywhere cannot hold a token, so all the Replace calls
    ' are skipped and the input is returned unchanged.
    If DefaultValue.Contains("$$") Then

      DefaultValue = DefaultValue.Replace("$$DATE$$", DateTime.Now.ToShortDateString)
      DefaultValue = DefaultValue.Replace("$$TIME$$", DateTime.Now.ToShortTimeString)
      ' $$DATETIME$$ and $$NOW$$ produce the same text, the current time in the thread culture's
      ' general format.
      DefaultValue = DefaultValue.Replace("$$DATETIME$$", DateTime.Now.ToString)
      DefaultValue = DefaultValue.Replace("$$NOW$$", DateTime.Now.ToString)

      If (Business IsNot Nothing AndAlso Business.LoggedIn) Then
        DefaultValue = DefaultValue.Replace("$$USERID$$", Business.LoggedInUser.UserID.ToString)

        ' $$USER$$ and $$USERNAME$$ prefer Name and fall back to DisplayName when Name is empty.
        If String.IsNullOrEmpty(Business.LoggedInUser.Name) Then
          DefaultValue = DefaultValue.Replace("$$USER$$", Business.LoggedInUser.DisplayName)
          DefaultValue = DefaultValue.Replace("$$USERNAME$$", Business.LoggedInUser.DisplayName)
        Else
          DefaultValue = DefaultValue.Replace("$$USER$$", Business.LoggedInUser.Name)
          DefaultValue = DefaultValue.Replace("$$USERNAME$$", Business.LoggedInUser.Name)
        End If

        ' $$CONTACT$$ uses the reverse preference: DisplayName first, then Name when DisplayName
        ' is empty.
        If String.IsNullOrEmpty(Business.LoggedInUser.DisplayName) Then
          DefaultValue = DefaultValue.Replace("$$CONTACT$$", Business.LoggedInUser.Name)
        Else
          DefaultValue = DefaultValue.Replace("$$CONTACT$$", Business.LoggedInUser.DisplayName)
        End If

      End If

    End If

    Return DefaultValue

  End Function

  ''' <summary>
  ''' Saves the context's file and reloads the file object, plus the document when the saved ID
  ''' changes. Callers pass the context ByRef, but File and Document are assigned as properties of
  ''' that object, so the caller sees the refreshed objects through it.
  ''' </summary>
  Public Shared Sub ProcessFileSave(ByRef context As RoutingRuleContext)

    If (context Is Nothing) Then
      Throw New ArgumentNullException("context cannot be null")
    End If

    If (context.File Is Nothing) Then
      Throw New FBException("Context.File cannot be null")
    End If

    If (context.Document Is Nothing) Then
      Throw New FBException("Context.Document cannot be null")
    End If

    ' The ID is captured before Save because Save returns the ID the file ended up with, which may
    ' differ from the one it had (for example a new record).
    Dim keyGroup As Long = context.File.FileID
    Dim keyGroup_New As Long = context.File.Save
    context.File = CType(context.Business.GetObjectItem(FBEnumerations.ObjectType.File, keyGroup_New), File)

    ' The document is reloaded only when the file ID changed. It is re-read by its own DocumentID,
    ' so it reflects whatever the save changed in the database.
    If keyGroup <> keyGroup_New Then
      context.Document = CType(context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, context.Document.DocumentID), Document)
    End If

  End Sub


  ''' <summary>
  ''' Works out an IP address for the current caller. Under HTTP, an FBClientIP request header wins
  ''' outright. Otherwise REMOTE_ADDR is used, with IPv6 loopback replaced by this machine's IPv4
  ''' address. Outside HTTP the machine's first IPv4 address is returned, or "" if it has none.
  ''' </summary>
  Public Shared Function DiscoverIP() As String
    If HttpContext.Current IsNot Nothing Then

      'If we have an FBClientIP in the header, use that and don't check elsewhere
      If Not String.IsNullOrEmpty(HttpContext.Current.Request.Headers("FBClientIP")) Then
        Return HttpContext.Current.Request.Headers("FBClientIP")
      End If

      Dim serverIP As String = HttpContext.Current.Request.ServerVariables.Get("REMOTE_ADDR").ToString()
      If serverIP = "::1" Then
        Dim ipList() As IPAddress = Dns.GetHostEntry(Dns.GetHostName).AddressList
        Dim mach As IPAddress
        ' The loop does not exit early, so the last InterNetwork (IPv4) address in the list is
        ' kept. If no IPv4 address is found, serverIP stays "::1".
        For Each mach In ipList
          If mach.AddressFamily = AddressFamily.InterNetwork Then
            serverIP = mach.ToString
          End If
        Next
      End If
      Return serverIP
    Else
      Dim ipList() As IPAddress = Dns.GetHostEntry(Dns.GetHostName).AddressList
      Dim mach As IPAddress
      ' Unlike the HTTP branch, this returns the first IPv4 address found.
      For Each mach In ipList
        If mach.AddressFamily = AddressFamily.InterNetwork Then
          Return mach.ToString
        End If
      Next
      Return ""
    End If
  End Function
  ''' <summary>
  ''' Returns the document's Name, or for an unnamed document a label built from the
  ''' InlineViewer_PageNumberLabel resource format.
  ''' </summary>
  Public Shared Function GetDocumentName(Document As Document) As String
    If String.IsNullOrEmpty(Document.Name) Then
      Dim pageNumber As Long = Document.SortOrder
      ' SortOrder is zero-padded to four digits before formatting. SortOrder 7 becomes "0007", and
      ' 12345 stays "12345" because PadLeft never truncates.
      Return String.Format(My.Resources.InlineViewer_PageNumberLabel, pageNumber.ToString.PadLeft(4, "0"))
    Else
      Return Document.Name
    End If
  End Function

  ''' <summary>
  ''' Parses JSON with Newtonsoft and returns the value at a JSONPath as a string, converted
  ''' according to the requested type. SelectToken is called with errorWhenNoMatch True, so a
  ''' missing path raises an error, which is rethrown with the token in the message. Any Type other
  ''' than String, Integer or Date returns "" without looking up the token.
  ''' </summary>
  Public Shared Function JSON_SelectToken(JSON As String, Token As String, Type As JTokenType) As String

    Dim JSONparse As JObject = Nothing
    Try
      JSONparse = JObject.Parse(JSON)
    Catch ex As Exception
      ' The original parse exception is discarded, so the caller only sees this generic message.
      Throw New Exception("Error parsing JSON.  Please check the format of the template and try again.")
    End Try

    If Type = JTokenType.String Then
      Try
        Return JSONparse.SelectToken(Token, True)
      Catch ex As Exception
        Throw New Exception($"Error finding '{ Token }': { ex.Message }")
      End Try
    ElseIf Type = JTokenType.Integer Then
      Try
        ' Integer tokens are read through Decimal and then formatted, so a value such as 3.5 is
        ' returned as "3.5" rather than failing an integer conversion.
        Dim value As Decimal = JSONparse.SelectToken(Token, True)
        Return value.ToString
      Catch ex As Exception
        Throw New Exception($"Error finding '{ Token }': { ex.Message }")
      End Try
    ElseIf Type = JTokenType.Date Then
      Try
        ' The Date branch returns the value in the current culture's default DateTime format, not
        ' in the form stored in the JSON.
        Dim value As Date = JSONparse.SelectToken(Token, True)
        Return value.ToString
      Catch ex As Exception
        Throw New Exception($"Error finding '{ Token }': { ex.Message }")
      End Try
    End If

    Return ""

  End Function

  ''' <summary>
  ''' Builds a 17-digit timestamp string from the local clock in the form yyyyMMddHHmmssfff. Each
  ''' part is zero-padded to a fixed width, so a time of 9:05:03.007 contributes "090503007". The
  ''' fixed width lets keys sort as text in time order. Two calls in the same millisecond return the
  ''' same string.
  ''' </summary>
  Public Shared Function GetKeyGroupDate() As String

    Dim AppendKey As New StringBuilder

    Dim keyTime As DateTime = DateTime.Now
    AppendKey.Append(keyTime.Year.ToString.PadLeft(4, "0"))
    AppendKey.Append(keyTime.Month.ToString.PadLeft(2, "0"))
    AppendKey.Append(keyTime.Day.ToString.PadLeft(2, "0"))
    AppendKey.Append(keyTime.Hour.ToString.PadLeft(2, "0"))
    AppendKey.Append(keyTime.Minute.ToString.PadLeft(2, "0"))
    AppendKey.Append(keyTime.Second.ToString.PadLeft(2, "0"))
    AppendKey.Append(keyTime.Millisecond.ToString.PadLeft(3, "0"))

    Return AppendKey.ToString

  End Function

  ''' <summary>
  ''' Escapes the characters that this helper's callers do not handle themselves. Backticks are
  ''' doubled first, so the backticks added here before typographic quotes are not doubled again.
  ''' Callers then escape $ and " separately, after this call, for the same reason.
  ''' </summary>
  Private Shared Function EscapePoSHString(value As String) As String
    'backticks and typographic quotes are special inside a double-quoted PowerShell string
    value = value.Replace("`", "``")
    For Each quoteChar As Char In {ChrW(&H201C), ChrW(&H201D), ChrW(&H201E)}
      value = value.Replace(CStr(quoteChar), "`" & quoteChar)
    Next
    Return value
  End Function

  ''' <summary>
  ''' Runs a PowerShell expression against a JSON string and returns its result. The JSON is first
  ''' validated with JavaScriptSerializer. It is then escaped and placed into the
  ''' PoSHProcessingBaseJSON resource script at $$JSON$$. That script is passed as the
  ''' PSGlobalFunctions global, and parseLocation is evaluated after it.
  ''' </summary>
  Public Shared Function JSON_SelectTokenPoSH(jsonString As String, parseLocation As String, Business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String
    'check JSON
    Try
      Dim JS As New System.Web.Script.Serialization.JavaScriptSerializer()
      ' The deserialized result is not used; this call only makes malformed JSON fail early with a
      ' "could not parse" message instead of a PowerShell error.
      Dim result As Object = JS.DeserializeObject(jsonString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the JSON string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64
      Dim globals As New Hashtable
      Dim globalFunctions As String = My.Resources.PoSHProcessingBaseJSON
      jsonString = EscapePoSHString(jsonString)
      ' The JSON is placed inside a double-quoted PowerShell string, so $ must be escaped or
      ' PowerShell would expand it as a variable. For example, {"a":"$x"} becomes {`"a`":`"`$x`"}.
      jsonString = jsonString.Replace("$", "`$")
      jsonString = jsonString.Replace("""", "`""")
      globalFunctions = globalFunctions.Replace("$$JSON$$", jsonString)
      globals("PSGlobalFunctions") = globalFunctions
      ' The evaluation runs through the business object with the routing rule context, so the
      ' script runs with whatever that context supplies. Its string result is returned unchanged.
      result2 = Business.Scripting_Evaluate(parseLocation, globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try

  End Function
  ''' <summary>
  ''' Replaces the value at a PowerShell path inside a JSON document and returns the re-serialized
  ''' JSON. Two lines are appended after the base script: one captures the old value into
  ''' $replaceString, and one assigns the escaped replacement as a double-quoted string. The
  ''' document is then re-serialized with $ser.Serialize($json).
  ''' </summary>
  Public Shared Function JSON_ReplaceTokenPoSH(jsonString As String, parseLocation As String, replacementValue As String, Business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String
    'check JSON
    Try
      Dim JS As New System.Web.Script.Serialization.JavaScriptSerializer()
      Dim result As Object = JS.DeserializeObject(jsonString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the JSON string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64

      replacementValue = EscapePoSHString(replacementValue)
      ' The replacement goes inside a double-quoted PowerShell literal. A value like a"b$c becomes
      ' a`"b`$c, so it is stored as plain text and not expanded.
      replacementValue = replacementValue.Replace("$", "`$")
      replacementValue = replacementValue.Replace("""", "`""")
      Dim globals As New Hashtable
      Dim globalFunctions As String = My.Resources.PoSHProcessingBaseJSON
      ' parseLocation is inserted into the script as code, not as a string, so it must be a valid
      ' assignable PowerShell expression such as $json.name.
      globalFunctions &= $"$replaceString = ({parseLocation})"
      globalFunctions &= Environment.NewLine
      globalFunctions &= $"{parseLocation} = ""{replacementValue}"""
      globalFunctions &= Environment.NewLine
      jsonString = EscapePoSHString(jsonString)
      jsonString = jsonString.Replace("$", "`$")
      jsonString = jsonString.Replace("""", "`""")
      ' The $$JSON$$ substitution runs after the extra lines are appended, so the whole script
      ' text is searched for the placeholder.
      globalFunctions = globalFunctions.Replace("$$JSON$$", jsonString)
      globals("PSGlobalFunctions") = globalFunctions
      ' The result is the whole JSON document after the assignment, not the replaced value;
      ' $replaceString is only available within the script.
      result2 = Business.Scripting_Evaluate("$ser.Serialize($json)", globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try

  End Function

  ''' <summary>
  ''' Runs arbitrary PowerShell against a JSON document and returns the document re-serialized
  ''' afterwards. The script is built in this order: the base template with the escaped JSON, then
  ''' the caller's GlobalFunctions, then a newline, then PoSHFunction.
  ''' </summary>
  Public Shared Function JSON_ProcessPoSH(jsonString As String, PoSHFunction As String, GlobalFunctions As String, Business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String

    'check JSON
    Try
      Dim JS As New System.Web.Script.Serialization.JavaScriptSerializer()
      Dim result As Object = JS.DeserializeObject(jsonString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the JSON string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64
      Dim globals As New Hashtable
      Dim Base As String = My.Resources.PoSHProcessingBaseJSON
      jsonString = EscapePoSHString(jsonString)
      jsonString = jsonString.Replace("$", "`$")
      jsonString = jsonString.Replace("""", "`""")
      Base = Base.Replace("$$JSON$$", jsonString)
      'small fix to run ByRef methodologies properly
      If Not PoSHFunction.EndsWith(" | Out-Null") Then
        PoSHFunction &= " | Out-Null"
      End If
      globals("PSGlobalFunctions") = Base & GlobalFunctions & Environment.NewLine & PoSHFunction
      result2 = Business.Scripting_Evaluate("$ser.Serialize($json)", globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try

  End Function

  ''' <summary>
  ''' Validates an XML string, then evaluates a PowerShell expression against it. The script built
  ''' here sets $xmlString to the escaped XML and casts it into an [xml] document named $xml, which
  ''' parseLocation can then query.
  ''' </summary>
  Public Shared Function XML_SelectTokenPoSH(xmlString As String, parseLocation As String, Business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String
    'check
    Try
      Dim xml As New System.Xml.XmlDocument()
      ' The loaded XmlDocument is thrown away; loading it only makes malformed XML fail early with
      ' a clear message.
      xml.LoadXml(xmlString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the XML string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64
      Dim globals As New Hashtable
      Dim globalFunctions As String = ""
      globalFunctions &= "$xmlString = ""$$XML$$"""
      globalFunctions &= Environment.NewLine
      globalFunctions &= "[xml]$xml = $xmlString"
      globalFunctions &= Environment.NewLine
      ' The escaping follows the same order as the JSON helpers: backticks and typographic quotes
      ' first, then $, then double quotes.
      xmlString = EscapePoSHString(xmlString)
      xmlString = xmlString.Replace("$", "`$")
      xmlString = xmlString.Replace("""", "`""")
      globalFunctions = globalFunctions.Replace("$$XML$$", xmlString)
      globals("PSGlobalFunctions") = globalFunctions
      result2 = Business.Scripting_Evaluate(parseLocation, globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try
  End Function

  ''' <summary>
  ''' Replaces the node value at parseLocation inside an XML document and returns the updated
  ''' document's OuterXML. As in the JSON version, the old value is captured into $replaceString
  ''' before the assignment.
  ''' </summary>
  Public Shared Function XML_ReplaceTokenPoSH(xmlString As String, parseLocation As String, replacementValue As String, Business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String
    'check
    Try
      Dim xml As New System.Xml.XmlDocument()
      xml.LoadXml(xmlString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the XML string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    ' The replacement is escaped before the try block, so a failure here is not wrapped in the
    ' "Error evaluating PowerShell" message.
    replacementValue = EscapePoSHString(replacementValue)
    replacementValue = replacementValue.Replace("$", "`$")
    replacementValue = replacementValue.Replace("""", "`""")
    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64
      Dim globals As New Hashtable
      Dim globalFunctions As String = ""
      globalFunctions &= "$xmlString = ""$$XML$$"""
      globalFunctions &= Environment.NewLine
      globalFunctions &= "[xml]$xml = $xmlString"
      globalFunctions &= Environment.NewLine
      globalFunctions &= $"$replaceString = ({parseLocation})"
      globalFunctions &= Environment.NewLine
      ' Produces a line like $xml.root.item = "new`$value". parseLocation must therefore be a
      ' PowerShell property path that can be assigned to.
      globalFunctions &= $"{parseLocation} = ""{replacementValue}"""
      globalFunctions &= Environment.NewLine
      xmlString = EscapePoSHString(xmlString)
      xmlString = xmlString.Replace("$", "`$")
      xmlString = xmlString.Replace("""", "`""")
      globalFunctions = globalFunctions.Replace("$$XML$$", xmlString)
      globals("PSGlobalFunctions") = globalFunctions
      result2 = Business.Scripting_Evaluate("$xml.OuterXML", globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try
  End Function

  ''' <summary>
  ''' Runs caller-supplied PowerShell against an XML document and returns $xml.OuterXML afterwards.
  ''' It mirrors JSON_ProcessPoSH, but the base script is built inline here instead of coming from a
  ''' resource.
  ''' </summary>
  Public Shared Function XML_ProcessPoSH(xmlString As String, poShFunction As String, globalFunctions As String, business As JalneVan.Business.BaseBusiness, routingRuleContext As RoutingRuleContext) As String

    'check
    Try
      Dim xml As New System.Xml.XmlDocument()
      xml.LoadXml(xmlString)
    Catch ex As Exception
      Dim message As String = $"Could not parse the XML string: { ex.ToString }"
      If ex.InnerException IsNot Nothing Then
        message &= ex.InnerException.ToString
      End If
      Throw New Exception(message)
    End Try

    Dim result2 As String = ""
    Try

      'This should be the path for Microsoft Script - you must set reference to Script64
      Dim globals As New Hashtable
      Dim base As String = ""
      base &= "$xmlString = ""$$XML$$"""
      base &= Environment.NewLine
      base &= "[xml]$xml = $xmlString"
      base &= Environment.NewLine
      xmlString = EscapePoSHString(xmlString)
      xmlString = xmlString.Replace("$", "`$")
      xmlString = xmlString.Replace("""", "`""")
      base = base.Replace("$$XML$$", xmlString)
      'small fix to run ByRef methodologies properly
      If Not poShFunction.EndsWith(" | Out-Null") Then
        poShFunction &= " | Out-Null"
      End If
      globals("PSGlobalFunctions") = base & globalFunctions & Environment.NewLine & poShFunction
      result2 = business.Scripting_Evaluate("$xml.OuterXML", globals, FBEnumerations.RoutingRule_ScriptType.PowerShell, routingRuleContext)

      Return result2
    Catch ex As Exception
      Dim message As String = "Error evaluating PowerShell: " & ex.ToString
      If ex.InnerException IsNot Nothing Then
        message += ex.InnerException.ToString()
      End If
      Throw New Exception(message)
    End Try

  End Function

  ''' <summary>
  ''' Returns the response body of a failed web request, for example an error message from a remote
  ''' service, or "" when the exception carries no response.
  ''' </summary>
  Public Shared Function ParseWebException(wex As System.Net.WebException) As String
    If Not IsNothing(wex.Response) Then
      ' The response is disposed when the body has been read; its stream can be read only once, so
      ' this helper consumes it.
      Using errorResponse As HttpWebResponse = wex.Response
        Using reader As StreamReader = New StreamReader(errorResponse.GetResponseStream())
          Return reader.ReadToEnd()
        End Using
      End Using
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Counts the pages of a document that can be rendered. A missing or unsaved document counts as
  ''' 0, and any image other than TIFF or non-renderable type counts as 1. For renderable documents
  ''' the binary is loaded if needed, then the page count is chosen by file extension.
  ''' </summary>
  Public Shared Function GetDocumentRenderablePageCount(document As Document) As Long
    If document Is Nothing OrElse document.DocumentID <= 0 Then Return 0
    Dim pageCount As Long = 1
    If document.IsImage = True Then
      If document.IsTIFF = True Then
        pageCount = GetTiffPageCount(document)
      End If
    ElseIf document.IsRenderable = True Then
      document.PageImages.Fill()
      ' Binary data is loaded only when it is not already present. The steps run in this order:
      ' fill the extended properties, call SkipLogEntry, then populate the document.
      If document.BinaryData Is Nothing OrElse document.BinaryData.Length = 0 Then
        document.ExtendedProperties.Fill()
        SkipLogEntry(document)
        document.PopulateDocument()
      End If
      ' Extensions are compared in upper case, so "pdf" and "PDF" both take the PDF counter. Any
      ' other renderable extension is treated as a single page.
      Select Case document.Extension.ToUpper
        Case "PDF"
          pageCount = Rendition.CountPagesPDF(document.BinaryData)
        Case "DOC", "DOCX"
          pageCount = Rendition.CountPagesWord(document.BinaryData)
        Case "XLS", "XLSX"
          pageCount = Rendition.CountPagesExcel(document.BinaryData)
        Case Else
          pageCount = 1
      End Select
    End If
    Return pageCount
  End Function




  ''' <summary>
  ''' Returns the frame count of a TIFF document's bitmap. A non-TIFF document returns 1.
  ''' </summary>
  Public Shared Function GetTiffPageCount(document As Document) As Long
    Dim pageCount As Long = 1

    If document.IsTIFF Then
      ' The document's binary is populated before the bitmap is built from it.
      document.PopulateDocument(False)
      Dim tiffBitmap As Bitmap = document.GetBITMAP(True)
      Try
        ' If counting fails, including when GetBITMAP returned Nothing, the result is 0 when there
        ' is no binary data and 1 otherwise. That lets callers tell "no content" apart from
        ' "content that could not be read".
        pageCount = tiffBitmap.GetFrameCount(FrameDimension.Page)
      Catch ex As Exception
        If document.BinaryData Is Nothing Then
          pageCount = 0
        Else
          pageCount = 1
        End If
      Finally
        ' The bitmap is disposed in Finally, so its resources are released on both the success and
        ' the failure paths.
        If tiffBitmap IsNot Nothing Then tiffBitmap.Dispose()
      End Try
    End If

    Return pageCount
  End Function

  ''' <summary>
  ''' Loads a document by ID and counts its TIFF pages. ID 0, or an ID that matches no document,
  ''' returns 0.
  ''' </summary>
  Public Shared Function GetTiffPageCount(business As JalneVan.Business.Standard, id As Long) As Long
    If id = 0 Then Return 0

    Using dc As New DocumentCollection
      dc.Filter.DocumentID = id
      business.GetCollection(dc)

      If dc.Count = 0 Then Return 0

      ' Only the first matching document is used; filtering on DocumentID is expected to match at
      ' most one row.
      Return GetTiffPageCount(dc.Item(0))
    End Using

  End Function

  ''' <summary>
  ''' Maps a file's stored Project Link key to its display value. Other field types are rejected
  ''' with an FBException. The stored value is used as the lookup filter, and the returned rows are
  ''' matched on KeyValue.
  ''' </summary>
  Public Shared Function GetProjectLinkFieldKeyVisualValue(file As File, field As Field, business As JalneVan.Business.BaseBusiness) As String
    If field.Type <> FBEnumerations.FieldType.ProjectLink Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Provided field is not of type Project Link."), business)
    Dim value As String = file.Field(field.Number)
    Dim dt As DataTable = field.GetProjectLinkFiles(business, field.ProjectLinkID, String.Empty, False, 1, 1, value, False).Dataset.Tables(0)
    For Each row As DataRow In dt.Rows
      If IsValidColumn(row, "KeyValue") Then
        ' The match ignores case and surrounding spaces, and appending String.Empty turns a
        ' database null into "". If no row matches, the raw stored key is returned unchanged.
        If (row.Item("KeyValue") & String.Empty).ToString.ToUpper.Trim = value.ToUpper.Trim Then
          value = row.Item("KeyVisualValue") & String.Empty
          Exit For
        End If
      End If
    Next

    Return value
  End Function

  ''' <summary>
  ''' Builds the list of names an eform cannot use for its own fields. When uploaded files are
  ''' supplied, numbered document names are added for each numeric upload key. The list is not
  ''' deduplicated; FBRETURNERROR appears twice.
  ''' </summary>
  Public Shared Function GetEformReservedWords(Optional files As HttpFileCollection = Nothing) As List(Of String)
    Dim result As New List(Of String)
    result.Add("DOCUMENTID")
    result.Add("ID")
    result.Add("DOCID")
    result.Add("DIVIDER")
    result.Add("SEPARATOR")
    result.Add("FBDOCUMENTID")
    result.Add("FBROUTEID")
    result.Add("FBFILEID")
    result.Add("FBEFORMID")
    result.Add("FBPROCESSID")
    result.Add("FBWFPROCESSID")
    result.Add("FBPROJECTID")
    result.Add("PROJECTID")
    result.Add("FBMATCHOPTION")
    result.Add("FBOKPAGE")
    result.Add("FBERRORPAGE")
    result.Add("FBRETURNERROR")
    result.Add("FBFIELD1")
    result.Add("FBFIELD2")
    result.Add("FBFIELD3")
    result.Add("FBFIELD4")
    result.Add("FBFIELD5")
    result.Add("FBFIELD6")
    result.Add("FBFIELD7")
    result.Add("FBFIELD8")
    result.Add("FBFIELD9")
    result.Add("FBFIELD10")
    result.Add("FBFIELD11")
    result.Add("FBFIELD12")
    result.Add("FBFIELD13")
    result.Add("FBFIELD14")
    result.Add("FBFIELD15")
    result.Add("FBFIELD16")
    result.Add("FBFIELD17")
    result.Add("FBFIELD18")
    result.Add("FBFIELD19")
    result.Add("FBFIELD20")
    result.Add("FBDIVIDER")
    result.Add("FBSEPARATOR")
    result.Add("FBARCHIVEID")
    result.Add("FBEXTENSION")
    result.Add("FBDOCUMENTDATA")
    result.Add("FBDOCUMENTDIVIDER")
    result.Add("FBDOCUMENTSEPARATOR")
    result.Add("FBDOCUMENTNAME")

    If Not IsNothing(files) Then
      ' Distinct drops repeated keys, because several uploaded files can share one form name.
      Dim fileList() As String = files.AllKeys.Distinct.ToArray
      For Each item As String In fileList
        Try
          ' Removing the prefix leaves only the suffix. "FBDOCUMENTDATA3" yields "3", which adds
          ' FBDOCUMENTDATA3, FBDOCUMENTDIVIDER3, FBDOCUMENTSEPARATOR3 and FBDOCUMENTNAME3. A bare
          ' numeric key such as "5" also qualifies, while "FBDOCUMENTDATA" alone leaves "", which
          ' is not numeric.
          item = item.ToUpper.Replace("FBDOCUMENTDATA", "")
          If IsNumeric(item) Then
            result.Add("FBDOCUMENTDATA" & item)
            result.Add("FBDOCUMENTDIVIDER" & item)
            result.Add("FBDOCUMENTSEPARATOR" & item)
            result.Add("FBDOCUMENTNAME" & item)
          End If
        Catch ex As Exception

        End Try

      Next
    End If

    result.Add("FBROUTENAME")
    result.Add("FBEFORMNAME")
    result.Add("FBPROCESSNAME")
    result.Add("FBPROJECTNAME")
    result.Add("FBARCHIVENAME")
    result.Add("FBWFPROCESSNAME")
    result.Add("FBEFORMLINK")
    result.Add("GLOBALITEMCOUNTER")
    result.Add("FBRETURNERROR")
    result.Add("PROJECTLINK")
    result.Add("DRAFTSUBMISSIONKEY")
    result.Add("DOCUMENT.DOCUMENTID")
    result.Add("DOCUMENT.BARCODEID")
    result.Add("DOCUMENT.BATCHDATE")
    result.Add("DOCUMENT.DATECREATED")
    result.Add("DOCUMENT.DATEFILED")
    result.Add("DOCUMENT.DIVIDER")
    result.Add("DOCUMENT.DESCRIPTION")
    result.Add("DOCUMENT.DOCUMENTDATE")
    result.Add("DOCUMENT.EXTENSION")
    result.Add("DOCUMENT.PAGES")
    result.Add("DOCUMENT.SEPARATOR")
    result.Add("USER")
    result.Add("USER.NAME")
    result.Add("USER.DISPLAYNAME")
    result.Add("USER.CONTACT")
    result.Add("USER.USERID")
    result.Add("USER.ACCESSADMIN")
    result.Add("USER.ADMIN")
    result.Add("USER.ADDRESS1")
    result.Add("USER.ADDRESS2")
    result.Add("USER.CITY")
    result.Add("USER.STATE")
    result.Add("USER.ZIP")
    result.Add("USER.PHONE")
    result.Add("USER.FAX")
    result.Add("USER.EMAIL")
    result.Add("USER.TIMEZONE")
    result.Add("USER.WEBSITE")
    result.Add("USER.FBGUID")
    result.Add("FILE.PROJECTID")
    result.Add("FILE.DATECHANGED")
    result.Add("FILE.DATESTARTED")
    result.Add("FILE.DESTRUCTION")
    result.Add("FILE.FILEID")
    result.Add("FILE.KEYVALUE")
    result.Add("FILE.KEYVISUALVALUE")
    result.Add("FILE.LABELPRINTED")
    result.Add("EFORM.SEPARATOR")
    result.Add("EFORM.DIVIDER")
    result.Add("EFORM.EFORMID")
    result.Add("EFORM.EXTENSION")
    result.Add("EFORM.NAME")
    result.Add("EFORM.PROJECTID")
    result.Add("FBDOCID")
    result.Add("FB_CHECKBOXES")
    result.Add("ROW")

    Return result
  End Function

  ''' <summary>
  ''' Returns the page count already stored on the document record, without rendering anything; it
  ''' returns 0 for an ID that is not positive or that is not found.
  ''' </summary>
  Public Shared Function GetDocumentPageCount(business As JalneVan.Business.Standard, documentId As Long) As Long
    If documentId <= 0 Then Return 0
    Using dc As New DocumentCollection
      dc.Filter.DocumentID = documentId
      business.GetCollection(dc)
      If dc.Count > 0 Then
        Return dc(0).Pages
      End If
      Return 0
    End Using
  End Function

  ''' <summary>
  ''' Returns the stored page count when it is positive. Otherwise it falls back to computing the
  ''' count from the document's content.
  ''' </summary>
  Public Shared Function GetRenderablePageCount(business As JalneVan.Business.Standard, documentId As Long) As Long
    If documentId <= 0 Then Return 0
    Using dc As New DocumentCollection
      dc.Filter.DocumentID = documentId
      business.GetCollection(dc)
      If dc.Count = 0 Then Return 0

      Dim document As Document = dc(0)

      If document IsNot Nothing AndAlso document.Pages > 0 Then
        Return document.Pages
      End If

      Return GetRenderablePageCount(business, document)
    End Using
  End Function


  ''' <summary>
  ''' Computes the page count from content. A non-TIFF image or a non-renderable document counts as
  ''' 1, and a TIFF counts its frames. A document created from a non-web eform is counted using the
  ''' eform's binary, and an empty document returns 0.
  ''' </summary>
  Public Shared Function GetRenderablePageCount(business As JalneVan.Business.Standard, document As Document) As Long
    If document.IsImage Then
      If document.IsTIFF Then
        Return GetTiffPageCount(document)
      Else
        Return 1
      End If
    Else

      If Not document.IsRenderable Then
        Return 1
      Else
        document.PageImages.Fill()

        ' The eform's binary is copied into the document object before counting, so the count
        ' reflects the eform's file. It returns 0 if the eform no longer exists.
        If document.EformID > 0 AndAlso Not document.IsWebEform Then
          Using ec As New EformCollection
            ec.Filter.EformID = document.EformID
            business.WireCollection(ec)
            ec.Fill()
            If ec.Count > 0 Then
              Dim eForm As Eform = ec(0)
              eForm.PopulateEform()
              document.BinaryData = eForm.BinaryData
              Return GetPageCount(document)
            End If

            Return 0
          End Using
        End If

        ' DocumentSize 0 returns 0 here, whereas GetDocumentRenderablePageCount would still count
        ' an empty renderable document as at least 1 page.
        If document.DocumentSize = 0 Then Return 0

        document.ExtendedProperties.Fill()
        SkipLogEntry(document)
        document.PopulateDocument(False)
        Return GetPageCount(document)
      End If
    End If
  End Function

  ''' <summary>
  ''' Counts pages from a document's BinaryData according to its extension, so the document must
  ''' already be populated. Anything other than PDF, Word or Excel counts as one page.
  ''' </summary>
  Public Shared Function GetPageCount(populatedDocument As Document) As Long
    Select Case populatedDocument.Extension.ToUpper
      Case "PDF"
        Return Rendition.CountPagesPDF(populatedDocument.BinaryData)
      Case "DOC", "DOCX"
        Return Rendition.CountPagesWord(populatedDocument.BinaryData)
      Case "XLS", "XLSX"
        Return Rendition.CountPagesExcel(populatedDocument.BinaryData)
      Case Else
        Return 1
    End Select
  End Function


End Class
