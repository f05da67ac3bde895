Imports System.Data.SqlClient
Imports System.Globalization
Imports JalneVan.Data
Imports System.IO
Imports JalneVan.Configuration
Imports System.ServiceModel
Imports System.Web.HttpUtility
Imports JalneVan.BusinessLogic
Imports JalneVan.Security
Imports System.Text
Imports JalneVan.DiagramObjects
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.Xml.Serialization
Imports JalneVan.Configuration.Serializable
Imports System.Runtime.Serialization.Formatters.Binary
Imports JalneVan.Workflow
Imports JalneVan.Formatters
Imports System.Net.Mail
Imports JalneVan.FormDesigner
Imports FB_VWEB_BLL = JalneVan.Services.FBServices.FB_VWEB_BLL
Imports System.Windows.Forms
Imports System.IO.Compression
Imports System.Web
Imports Newtonsoft.Json
Imports JalneVan.Rules
Imports System.Security
Imports JalneVan.Common
Imports JalneVan.Common.TrafficHeaders

<Serializable>
Partial Public Class FBFunctions
#Region "events"

  Public Shared Event PackagingPage As PackagingPageEventHandler
  Public Shared Event AutoOCRMessage As AutoOCRMessageEventHandler

#End Region

  Private Shared m_OCRRetries As Integer
  Private Shared oLock As Object = New Object()
  Private Shared _dbCulture As CultureInfo = Nothing
  Private Shared OldProjectLinkComboboxValue As String = Nothing
  Private Shared WithEvents tmrAutoComplete As New System.Windows.Forms.Timer()
  Private Shared GetFocusedProjectLinkCombo As System.Windows.Forms.ComboBox
  Private Shared DocumentIDToPoll As Long = 0
  Private Shared tmrPollingOCRStatus As System.Windows.Forms.Timer

  Public Shared Function ConvertImageFormat(ByRef RawData As Byte(), format As ImageFormat) As Boolean
    Dim ms As New System.IO.MemoryStream(RawData.Length)
    ms.Write(RawData, 0, RawData.Length)
    ms.Position = 0
    Dim MyBitmap As New Bitmap(ms)
    If format.Equals(MyBitmap.RawFormat) Then
      Return True
    End If
    Dim LocalStream As New MemoryStream()
    MyBitmap.Save(LocalStream, format)
    RawData = LocalStream.ToArray()
    Return True
  End Function
  Public Shared Function ConvertImageFormat(ByVal Document As Document, format As ImageFormat) As Boolean
    Dim bDat As Byte() = Document.BinaryData
    ConvertImageFormat(bDat, format)
    If bDat IsNot Document.BinaryData Then Document.BinaryData = bDat
    Return True
  End Function

  ''' <summary>
  ''' Helper function that takes either the full value or abbreviated version of JalneVan
  ''' traffic header and returns the abbreviated version.
  ''' 
  ''' NOTE: This will be particularly important if the "CaptureLite2" header ever goes away,
  ''' because this method will need to handle the transition from the OLD capture (CA) to the
  ''' new one (CAPTURE).
  ''' </summary>
  ''' <param name="trafficHeader"></param>
  ''' <returns></returns>
  Public Shared Function GetFbTrafficHeaderAbbreviation(ByVal trafficHeader As String) As String

    If Not String.IsNullOrEmpty(trafficHeader) Then

      ' Upper-casing makes the matching case-insensitive. Headers that match nothing are returned
      ' in upper case.
      trafficHeader = trafficHeader.ToUpper()

      Select Case trafficHeader
        Case "CAPTURELITE"
          Return "CA"
        Case "IMPORTER"
          Return "IP"
        Case "CONNECT"
          Return "CONNECT"
      End Select

      ' This runs after the exact matches, so any header starting with IK- collapses to IK. For
      ' example, "ik-scan" returns "IK".
      If trafficHeader.StartsWith("IK-") Then Return "IK"

      Return trafficHeader

    Else
      ' Null or empty input gives an empty string, never Nothing.
      Return String.Empty
    End If

  End Function

  ''' <summary>
  ''' Helper function to replace FBB driven line feeds with proper .net line feeds
  ''' </summary>
  ''' <param name="InText"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function CleanText(ByVal InText As String) As String
    Try
      If InText IsNot Nothing Then
        ' CRLF must be replaced before lone CR or LF, otherwise one pair would become two line
        ' breaks. For example, "a" CR LF "b" CR "c" ends as "a" CRLF "b" CRLF "c".
        InText = InText.Replace(Chr(13) & Chr(10), "|||")
        InText = InText.Replace(Chr(13), "|||")
        InText = InText.Replace(Chr(10), "|||")
        InText = InText.Replace("|||", Chr(13) & Chr(10))
      End If
    Catch ex As Exception

    End Try
    Return InText
  End Function

#Region "Usefull functions"

#Region "serialize/deserialize"

#Region "Streaming"

  ''' <summary>
  ''' Serializes the specified object as XML and returns the serialized bytes.
  ''' </summary>
  ''' <param name="Obj"> </param>
  ''' <returns></returns>
  Public Overloads Shared Function Serialize(Obj As Object) As Byte()
    Using MemStream As New MemoryStream()

      Dim xs As New XmlSerializer(Obj.GetType())

      xs.Serialize(MemStream, Obj)

      Return MemStream.ToArray()
    End Using
  End Function

  ''' <summary>
  ''' Serializes the specified object and returns it as a string
  ''' </summary>
  ''' <param name="Obj"></param>
  ''' <returns></returns>
  Public Shared Function SerializeToString(Obj As Object) As String
    ' The bytes are decoded as UTF-8, matching the encoding the serializer writes.
    Dim Enc As New UTF8Encoding()
    Dim arData As Byte() = Serialize(Obj)

    Return Enc.GetString(arData)
  End Function

  ''' <summary>
  ''' This function will serialize any object to disk.
  ''' </summary>
  ''' <param name="Obj">Object to be serialized.</param>
  ''' <param name="FileName">Location on disk to write serialized data.</param>
  Public Overloads Shared Function Serialize(Obj As Object, FileName As String) As Boolean

    Dim ex As Exception = Nothing
    Dim Output As StreamWriter = Nothing

    ' An existing file is deleted first. If that fails, nothing is written and the error is
    ' rethrown below as a NonLoggableException carrying only the message.
    Try
      'Eazy check to delete file if it exists
      If My.Computer.FileSystem.FileExists(FileName) Then
        My.Computer.FileSystem.DeleteFile(FileName)
      End If
    Catch exc As Exception
      ex = exc
    End Try

    'Only continue if the file was able to be deleted
    If ex Is Nothing Then
      Try
        Output = New StreamWriter(FileName)
      Catch exc As Exception
        ex = exc
      End Try

      If ex Is Nothing Then
        Try
          Dim xs As New XmlSerializer(Obj.GetType())
          xs.Serialize(Output, Obj)
        Catch exc As Exception

        End Try
      End If

    End If

    ' The writer is closed on every path, including when serialization fails.
    If Output IsNot Nothing Then
      Output.Close()
    End If

    If ex IsNot Nothing Then
      Throw New NonLoggableException(ex.Message)
    End If

  End Function

  ''' <summary>
  ''' Deserializes the specified data stream into a FB object. This will
  ''' allow the programmer to easily convert byte arrays into the proper
  ''' FB Object.
  ''' </summary>
  ''' <param name="FileName">Specifes a file to use as a byte array.</param>
  ''' <param name="ObjType">Specifies object type <example>GetType(CustomerObject)
  ''' </example></param>
  ''' <returns>Returns custom class of the proper FB Object.</returns>
  Public Overloads Shared Function Deserialize(FileName As String, ObjType As Type) As Object
    Dim D As New JalneVan.FBIO.Disk()
    Dim arRet As Byte() = D.GetData(FileName, 0, 0)
    Return Deserialize(arRet, ObjType)
  End Function

  ''' <summary>
  ''' Deserializes the specified data stream into a FB object. This will
  ''' allow the programmer to easily convert byte arrays into the proper
  ''' FB Object.
  ''' </summary>
  ''' <param name="ByteArray">Specifies a byte array data stream.</param>
  ''' <param name="ObjType">Specifies object type <example>GetType(CustomerObject)
  ''' </example></param>
  ''' <returns>Returns custom class of the proper FB Object.</returns>
  Public Overloads Shared Function Deserialize(ByteArray As Byte(), ObjType As Type) As Object
    Dim xml As New XmlSerializer(ObjType)

    Using MS As New MemoryStream()
      MS.Write(ByteArray, 0, ByteArray.Length)
      ' Write leaves the position at the end, so it must go back to 0 before reading.
      MS.Position = 0
      Using xtr As New XmlTextReader(MS)
        'The normalization setting causes invalid xml from the servers to throw errors.  This was an easy resolution
        xtr.Normalization = False
        ' With no resolver, external entities and DTD references in the data are not fetched.
        xtr.XmlResolver = Nothing
        Return xml.Deserialize(xtr)
      End Using
    End Using
  End Function

  Public Shared Function DeserializeFromString(Text As String, ObjType As Type) As Object
    ' Any failure, including malformed XML or a Nothing Text, returns Nothing instead of throwing.
    Try
      Dim xml As New XmlSerializer(ObjType)
      Using xtr As New XmlTextReader(New StringReader(Text))
        xtr.Normalization = False
        xtr.XmlResolver = Nothing
        Return xml.Deserialize(xtr)
      End Using
    Catch ex As Exception
      Return Nothing
    End Try

  End Function

#End Region

#End Region

#Region "encryption"

  ''' <summary>
  ''' This function encrypts any byte stream using TripleDES
  ''' </summary>
  ''' <param name="b">Byte array to be encrypted.</param>
  ''' <returns>Encrypted byte array.</returns>
  Public Overloads Shared Function EncryptData(b As Byte()) As Byte()
    ' The key, IV and cipher type here match DecryptData(b), so data written through this overload
    ' has to be read back through that one.
    Return EncryptData(b, FBEnumerations.EncryptionType.TripleDES, "", "")
  End Function

  Public Overloads Shared Function EncryptData(b As Byte(), EncTyp As FBEnumerations.EncryptionType, Key As String, IV As String) As Byte()
    Dim enc As JalneVan.Encryption.BaseEncryption

    ' Any type other than AES falls back to TripleDES. DecryptData picks the cipher the same way,
    ' so both sides must be given the same type.
    Select Case EncTyp
      Case FBEnumerations.EncryptionType.AES
        enc = New JalneVan.Encryption.AES()
      Case FBEnumerations.EncryptionType.TripleDES
        enc = New JalneVan.Encryption.TripleDES()
      Case Else
        enc = New JalneVan.Encryption.TripleDES()
    End Select

    enc.Key = Key
    enc.IV = IV
    ' The result carries no marker. DecryptData only decrypts input that starts with the
    ' AddEncHeader marker, so callers must add that header before storing, or the data will come
    ' back still encrypted.
    Return enc.Encrypt(b)
  End Function

  ''' <summary>
  ''' This function decrypts any byte stream using TripleDES
  ''' </summary>
  ''' <param name="b">Byte array to be decrypted.</param>
  ''' <returns>Decrypted byte array.</returns>
  Public Overloads Shared Function DecryptData(b As Byte()) As Byte()
    Return DecryptData(b, FBEnumerations.EncryptionType.TripleDES, "", "")
  End Function

  Public Overloads Shared Function DecryptData(binarydata As Byte(), EncTyp As FBEnumerations.EncryptionType, Key As String, IV As String) As Byte()
    ' Null or empty input is returned as it is, before any cipher object is built.
    If (binarydata Is Nothing) OrElse (binarydata.Length = 0) Then
      Return binarydata
    End If

    Dim enc As JalneVan.Encryption.BaseEncryption

    Select Case EncTyp
      Case FBEnumerations.EncryptionType.AES
        enc = New JalneVan.Encryption.AES()
      Case FBEnumerations.EncryptionType.TripleDES
        enc = New JalneVan.Encryption.TripleDES()
      Case Else
        enc = New JalneVan.Encryption.TripleDES()
    End Select

    enc.Key = Key
    enc.IV = IV

    ' Data is decrypted only when it starts with the five-byte marker from AddEncHeader. The
    ' marker is stripped first. Anything else is returned unchanged, so plain stored data can go
    ' through this method. For example, a 21-byte input hands 16 bytes to Decrypt.
    If (binarydata.Length >= 5) AndAlso IsDataEncrypted(binarydata) Then
      ' The upper bound is Length - 5 - 1, so the array holds Length - 5 elements, which is
      ' exactly the bytes after the marker.
      Dim data As Byte() = New Byte(binarydata.Length - 5 - 1) {}
      Array.Copy(binarydata, 5, data, 0, binarydata.Length - 5)

      Return enc.Decrypt(data)
    Else
      Return binarydata
    End If
  End Function

  Friend Shared Function IsDataEncrypted(b As Byte()) As Boolean
    If b Is Nothing Then
      Return False
    End If
    ' And evaluates every operand, so this length guard is what keeps indexes 0 to 4 in range.
    If b.Length < 5 Then
      Return False
    End If
    If b(0) = &H46 And b(1) = &H42 And b(2) = &H45 And b(3) = &H4E And b(4) = &H43 Then
      Return True
    End If
    Return False
  End Function

  Public Shared Function AddEncHeader(b As Byte()) As Byte()
    If b Is Nothing Then
      Throw New ArgumentNullException("Byte array paramter bust not be null")
    End If
    ' These bytes must stay identical to the ones IsDataEncrypted compares, or marked data will
    ' stop being recognised.
    Dim Header As Byte() = {&H46, &H42, &H45, &H4E, &H43}
    ' The result is the header length plus the input length. For example, 16 input bytes give 21
    ' output bytes, with the input starting at index 5.
    Dim retVal As Byte() = New Byte(b.Length + Header.Length - 1) {}
    Header.CopyTo(retVal, 0)
    b.CopyTo(retVal, Header.Length)
    Return CType(retVal.Clone(), Byte())
  End Function

#End Region

#Region "WriteFile"

  Public Overloads Shared Function WriteFile(FileName As String, InData As String) As Boolean
    Try
      ' The file is created if it does not exist. Each call adds one CRLF-terminated line, and any
      ' failure returns False.
      System.IO.File.AppendAllText(FileName, InData & ControlChars.CrLf)
      Return True

    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Overloads Shared Function WriteFile(FileName As String, InData As Byte()) As Boolean
    Try
      ' Append mode creates the file if it is absent. The bytes are written raw, with no length
      ' prefix, after any existing content.
      Dim fs As New FileStream(FileName, FileMode.Append, FileAccess.Write)
      Dim bw As New BinaryWriter(fs)
      bw.Write(InData)
      bw.Close()
      fs.Close()
      Return True

    Catch ex As Exception
      Return False
    End Try
  End Function

#End Region

#End Region

  Public Shared Function GetColor(InColor As FBEnumerations.AnnoColor) As System.Drawing.Color
    ' Values not listed below fall back to Black.
    Dim ReturnColor As Color = Drawing.Color.Black
    Select Case InColor
      Case FBEnumerations.AnnoColor.Black
        ReturnColor = Drawing.Color.Black
      Case FBEnumerations.AnnoColor.DarkBlue
        ReturnColor = Drawing.Color.DarkBlue
      Case FBEnumerations.AnnoColor.Blue
        ReturnColor = Drawing.Color.Blue
      Case FBEnumerations.AnnoColor.DarkGray
        ReturnColor = Drawing.Color.DarkGray
      Case FBEnumerations.AnnoColor.Gray
        ReturnColor = Drawing.Color.Gray
      Case FBEnumerations.AnnoColor.Green
        ReturnColor = Drawing.Color.Green
      Case FBEnumerations.AnnoColor.LightBlue
        ReturnColor = Drawing.Color.LightBlue
      Case FBEnumerations.AnnoColor.LightGray
        ReturnColor = Drawing.Color.LightGray
      Case FBEnumerations.AnnoColor.Purple
        ReturnColor = Drawing.Color.Purple
      Case FBEnumerations.AnnoColor.Red
        ReturnColor = Drawing.Color.Red
      Case FBEnumerations.AnnoColor.White
        ReturnColor = Drawing.Color.White
      Case FBEnumerations.AnnoColor.Yellow
        ReturnColor = Drawing.Color.Yellow
    End Select
    Return ReturnColor
  End Function

  ''' <summary>
  ''' Checks to see if the input separator is a read only separator.
  ''' </summary>
  ''' <param name="project">Project to check</param>
  ''' <param name="separatorName">Separtor to check for read only access</param>
  ''' <param name="appliedGroup">'The security group containing the rights of the user that will be checked</param>
  ''' <returns>True if the user is denied access to the separator, false if otherwise.</returns>
  ''' <remarks>
  ''' Right now there is a good amount of code duplication, but still some functionality that is different between a 
  ''' separtor and a divider (ie processing text/FTI annotations for a divider document that is stored in its parent separator).
  ''' A good future enhancement will be to create a GenericIsReadOnly(Separator, Divider...) function to avoid the duplication. 
  ''' </remarks>
  Public Shared Function IsReadOnlySeparator(project As Project, separatorName As String, appliedGroup As Group) As Boolean

    Dim separator As Separator = Nothing
    ' When separators or separator security are disabled, no separator is ever read-only.
    If project.EnableSeparators AndAlso project.EnableSeparatorSecurity Then

      ' A group may hold several entries with the same name. The one with the largest Access value
      ' decides, and it counts as read-only only if that value is ReadOnlyAccess.
      separator = (From s As Separator In appliedGroup.Separators
                   Where s.Name = separatorName).OrderByDescending(Function(s) s.Access).FirstOrDefault()
    End If

    Return (separator IsNot Nothing AndAlso separator.Access = FBEnumerations.AccessRights.ReadOnlyAccess)

  End Function

  ''' <summary>
  ''' Checks to see if the input divider is a read only divider. Dividers can only exist with a parent separator.
  ''' </summary>
  ''' <param name="project">Project to check</param>
  ''' <param name="parentSeparatorName">The parent separator of the divider</param>
  ''' <param name="dividerName">The name of the divider to check for read only access</param>
  ''' <param name="appliedGroup">The security group that contains the rights of the user that will be checked.</param>
  ''' <returns>True if the input divider is a read only divider, false if otherwise.
  ''' </returns>
  ''' <remarks></remarks>
  Public Shared Function IsReadOnlyDivider(project As Project, parentSeparatorName As String,
                                           dividerName As String, appliedGroup As Group) As Boolean

    Dim readOnlyParentSeparator As Separator = Nothing

    If project.EnableSeparators AndAlso project.EnableSeparatorSecurity Then

      readOnlyParentSeparator = _
        (From s As Separator In appliedGroup.Separators
         Where s.Name = parentSeparatorName).OrderByDescending(Function(s) s.Access).FirstOrDefault()
    End If

    Dim divider As Divider = Nothing
    ' Divider security is checked on its own flag, even when separators are disabled.
    If project.EnableDividerSecurity Then

      ' Dividers are matched by name alone, whatever their parent separator.
      divider = _
        (From d As Divider In appliedGroup.Dividers
         Where d.Name = dividerName).OrderByDescending(Function(d) d.Access).FirstOrDefault()
    End If

    ' The divider is read-only if either its parent separator or the divider itself resolves to
    ' ReadOnlyAccess.
    Return ((readOnlyParentSeparator IsNot Nothing AndAlso readOnlyParentSeparator.Access = FBEnumerations.AccessRights.ReadOnlyAccess) OrElse (divider IsNot Nothing AndAlso divider.Access = FBEnumerations.AccessRights.ReadOnlyAccess))

  End Function

  ''' <summary>
  ''' Checks to see if the input document is read only to the user.
  ''' </summary>
  ''' <param name="project">The project the document resides in</param>
  ''' <param name="document">The document to check for read only access.</param>
  ''' <param name="appliedGroup">The security group that contains the rights of the user that will be checked against.
  ''' </param>
  ''' <returns>True if the document is read only to the user, false if otherwise.</returns>
  Public Shared Function IsReadOnlyDocument(project As Project, document As Document, appliedGroup As Group) As Boolean

    ' Items without a positive FileID are never treated as read-only.
    If document Is Nothing OrElse document.FileID <= 0 Then
      Return False ' This is not a file or document
    End If

    Dim readOnlySeparator As Boolean = IsReadOnlySeparator(project, document.Separator, appliedGroup)
    Dim readOnlyDivider As Boolean = IsReadOnlyDivider(project, document.Separator, document.Divider, appliedGroup)

    ' This equals readOnlySeparator OrElse readOnlyDivider, and both checks have already run.
    ' IsReadOnlyDivider also includes the parent separator test.
    Return (If(readOnlySeparator, True, readOnlyDivider))
  End Function

#Region "Security"

  Public Overloads Shared Function GetScopeDisplayName(ScopeID As Long) As String
    Select Case ScopeID
      Case FBEnumerations.ScopeType.ProjectName
        Return "Project Name"
      Case FBEnumerations.ScopeType.FileNotes
        Return "File Notes"
      ' The range matches every ID from File_Indexes through File_Index_20 inclusive, so it
      ' depends on those values being numerically contiguous.
      Case FBEnumerations.ScopeType.File_Indexes To FBEnumerations.ScopeType.File_Index_20
        Return "File Indexes"
      Case FBEnumerations.ScopeType.DocNotes
        Return "Document Notes"
      Case FBEnumerations.ScopeType.SeparatorName
        Return "Separator Name"
      Case FBEnumerations.ScopeType.DividerName
        Return "Divider Name"
      Case FBEnumerations.ScopeType.DocumentName
        Return "Document Name"
      Case FBEnumerations.ScopeType.Text
        Return "Document Full Text"
      Case FBEnumerations.ScopeType.RoutedItemComments
        Return "Routed Item Comments"
      Case FBEnumerations.ScopeType.TextAnnotations
        Return "Text Annotations"
      Case FBEnumerations.ScopeType.FormDetails
        Return "Form Details"
      Case FBEnumerations.ScopeType.FormData
        Return "Form Data"
      Case FBEnumerations.ScopeType.FormExtraData
        Return "Form Extra Data"
      Case FBEnumerations.ScopeType.FileKeyField
        Return "File Key Field"
      ' IDs that are not recognised give "Unknown" instead of an error.
      Case Else
        Return "Unknown"
    End Select
  End Function

  Public Overloads Shared Function GetScopeDisplayName(Scope As Scope) As String
    Return GetScopeDisplayName(Scope.ScopeID)
  End Function

  Public Overloads Shared Function GetScopeDisplayName(Scope As ObdaTix.Scope) As String
    Return GetScopeDisplayName(Scope.ScopeID)
  End Function
#End Region

End Class
