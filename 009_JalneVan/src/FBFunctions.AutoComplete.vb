' Helper routines for the FBFunctions class: they strip display masks from field values, convert
' between bytes, ASCII text, Base64 and GZip, email packaged pages through MAPI, build an HTML
' master sheet from a delimited note log, set up registry entries for document types and read Open
' With commands, compare objects by reflection, and auto-complete combo boxes. UnMaskFileValues
' applies UnMaskValue to each masked field of a file, using the project's field definitions. The
' combo box routines share state. KeyUp stores one combo in GetFocusedProjectLinkCombo and starts
' tmrAutoComplete. Timer_tick calls AutocompleteWithContains only when the text differs from
' OldProjectLinkComboboxValue, and AutocompleteWithContains records the text it searched with.
' Other fields complete at once in the KeyPress path.
Imports System.Web
Imports System.Windows.Forms
Imports Core.Data.DataInterface
Imports Core.DAL
Imports JalneVan.Business
Imports System.Text.RegularExpressions


Partial Public Class FBFunctions
    ''' <summary>
    ''' Removes mask formatting from a value. A null value also returns an empty string, because
    ''' VB's string equality treats Nothing as equal to String.Empty.
    ''' </summary>
    Public Shared Function UnMaskValue(InVal As String, InMask As String) As String

        If InVal = String.Empty OrElse InVal.Trim().Length = 0 Then
            Return String.Empty
        Else
            ' InVal and InMask must match in length
            Dim i As Integer = 0
            Dim tmpChar As String = String.Empty
            Dim maskChar As String = String.Empty
            Dim retVal As String = String.Empty
            Dim TrimLeadingZeros As Boolean = False
            ' Character-by-character unmasking only works when every value character has a
            ' matching mask position. Currency masks always go through the branch below.
            If InVal.Length <> InMask.Length OrElse InMask.StartsWith("$") Then

                ' Only the masks "$" and "$." are handled here. Any other length mismatch or "$"
                ' mask returns the input unchanged. Example: "$1,234.50" becomes "1234.50". A
                ' value that still fails to parse is returned with only the "$" and "," removed.
                If InMask = "$" OrElse InMask = "$." Then
                    If InVal.Contains("$") OrElse InVal.Contains(",") Then
                        InVal = InVal.Replace("$", String.Empty).Replace(",", String.Empty)
                    End If

                    Dim dblval As Double
                    If Double.TryParse(InVal, dblval) Then
                        For i = 0 To InVal.Length - 1
                            tmpChar = InVal.Substring(i, 1)
                            If tmpChar <> "$" AndAlso tmpChar <> "," Then
                                retVal += tmpChar
                            End If
                        Next
                        Return retVal
                    Else
                        Return InVal
                    End If
                Else
                    Return InVal ' cannot unmask
                End If
            Else
                ' In this flag, True means a significant digit has been seen. Zeros are dropped
                ' only before the first non-zero digit at a "0" position. Example: mask "0000"
                ' with "0402" gives "402", and "0000" gives "".
                TrimLeadingZeros = False
                For i = 0 To InMask.Length - 1
                    If i >= (InVal + String.Empty).Length Then Exit For
                    maskChar = InMask.Substring(i, 1)
                    tmpChar = InVal.Substring(i, 1)
                    ' "#" and "X" positions copy the character as typed. Literal mask characters
                    ' such as "-" are dropped. Example: mask "###-##-####" with "123-45-6789"
                    ' gives "123456789".
                    If maskChar = "#" OrElse maskChar = "X" Then
                        retVal += tmpChar
                    ElseIf maskChar = "0" Then
                        If TrimLeadingZeros OrElse tmpChar <> "0" Then
                            retVal += tmpChar
                            TrimLeadingZeros = True
                        End If
                    End If
                Next
                Return retVal
            End If

        End If
    End Function

    ''' <summary>
    ''' Unmasks the given file in place and returns that same instance. The project is loaded by id
    ''' and its fields are filled first, because the mask and type of each field come from the
    ''' project and not from the file.
    ''' </summary>
    Public Shared Function UnMaskFileValues(file As File, projectId As Long, fbBusiness As Business.Standard) As File
        ' unmask non-unmasked file values
        Dim project = CType(fbBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, projectId), Project)
        project.Fields.Fill()

        For Each fld As Field In project.Fields
            Select Case fld.Type
                ' AutoText, AutoCounter and DateField values are left exactly as stored.
                Case FBEnumerations.FieldType.AutoText
                    ' No masking, counters, dates or boolean
                Case FBEnumerations.FieldType.AutoCounter
                    ' No masking, counters, dates or boolean
                Case FBEnumerations.FieldType.DateField
                    ' No masking, counters, dates or boolean
                Case Else
                    ' Empty values are skipped, so UnMaskValue never sees them.
                    If Not String.IsNullOrEmpty(file.Field(fld.Number)) Then
                        If Not String.IsNullOrEmpty(fld.Mask) Then
                            file.Field(fld.Number) = FBFunctions.UnMaskValue(file.Field(fld.Number), fld.Mask)
                        End If
                        ' Number fields have their commas removed even when no mask is set.
                        ' Example: "12,500" becomes "12500".
                        If fld.Type = FBEnumerations.FieldType.Number Then
                            file.Field(fld.Number) = file.Field(fld.Number).Replace(",", "")
                        End If
                    End If
            End Select
        Next

        Return file
    End Function


    ''' <summary>
    ''' Decodes as ASCII, so any byte above 127 comes out as "?".
    ''' </summary>
    Public Shared Function ByteToString(b() As Byte) As String
        Return System.Text.Encoding.ASCII.GetString(b)
    End Function

    ''' <summary>
    ''' Encodes as ASCII, so any character outside 0 to 127 is written as the byte for "?".
    ''' </summary>
    Public Shared Function StringToByte(s As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(s)
    End Function

    Public Shared Function ByteToBase64(data() As Byte) As String
        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If

        ' Convert.FromBase64String in Base64ToByte reverses this. It throws FormatException on
        ' input that is not valid Base64.
        Return Convert.ToBase64String(data)
    End Function

    Public Shared Function Base64ToByte(base64 As String) As Byte()
        If base64 Is Nothing Then
            Throw New ArgumentNullException("base64")
        End If

        Return Convert.FromBase64String(base64)
    End Function

    ''' <summary>
    ''' Packages the pages into files on disk, attaches the ones that exist, and sends them through
    ''' MAPI. An empty subject or body gets a fixed default text.
    ''' </summary>
    Public Shared Sub MAPIEmail(ByVal project As Project, ByVal files As FileCollection, ByVal documents As DocumentCollection, ByVal subject As String, ByVal body As String, ByVal zipContents As Boolean)
        Dim paths() As String = PackagePages(project, files, documents, zipContents)
        Dim InitMAPI As New Mail.MAPI
        With InitMAPI
            'set properties
            If (subject <> "") Then
                .Subject = subject
            Else
                .Subject = "JalneVan Message"
            End If

            If (body <> "") Then
                .Body = body
            Else
                .Body = "E-mail Document(s) from JalneVan"
            End If

            'attach files
            Dim x As Integer

            For x = 1 To UBound(paths)
                ' Paths whose file is missing are skipped instead of failing the attach.
                If (System.IO.File.Exists(paths(x))) Then
                    .Attach(paths(x))
                End If
            Next x

            'send the e-mail
            Try
                .Send()
            Finally
                'remove the temporary files
                For x = 1 To UBound(paths)
                    ' Deletion runs after Send, whether Send returns or throws.
                    If (System.IO.File.Exists(paths(x))) Then
                        My.Computer.FileSystem.DeleteFile(paths(x))
                    End If
                Next x
            End Try

            'cleanup
            InitMAPI = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Wraps raw bytes in a temporary Document so both overloads share one merge routine.
    ''' </summary>
    Public Shared Function MergeMasterSheet(SourceBinary() As Byte, Divider As Divider) As String
        Dim doc As New Document
        doc.BinaryData = SourceBinary

        Return MergeMasterSheet(doc, Divider)
    End Function

    ''' <summary>
    ''' Builds HTML from a log in which "||||" separates records and "||" separates date, user and
    ''' text. Example: "d1||u1||t1||||d2||u2||t2" yields two entries between the divider's header
    ''' and footer.
    ''' </summary>
    Public Shared Function MergeMasterSheet(Document As Document, Divider As Divider) As String

        Dim strText As String = ByteToString(Document.BinaryData)
        Dim strFullText As String = Divider.MasterSheetHeader
        Dim ary() As String = Split(strText, "||||")
        For Each item In ary
            Dim entry() As String = Split(item, "||")
            ' Records with fewer than three parts are dropped. Parts after the third are ignored.
            If entry.Length >= 3 Then
                Dim strRecord As String = Divider.MasterSheetEntry
                ' Values are HTML-encoded before they go into the template. Placeholders match
                ' without regard to case, and every occurrence is replaced (count -1).
                strRecord = Replace(strRecord, "<!--DATE-->", System.Net.WebUtility.HtmlEncode(entry(0)), 1, -1, CompareMethod.Text)
                strRecord = Replace(strRecord, "<!--USER-->", System.Net.WebUtility.HtmlEncode(entry(1)), 1, -1, CompareMethod.Text)
                ' Line breaks are turned into <BR> after encoding, so the tag itself is not
                ' escaped.
                strRecord = Replace(strRecord, "<!--TEXT-->", System.Net.WebUtility.HtmlEncode(entry(2)).Replace(vbCrLf, "<BR>"), 1, -1, CompareMethod.Text)
                strFullText += strRecord
            End If
        Next
        strFullText += Divider.MasterSheetFooter

        Return strFullText
    End Function

    ''' <summary>
    ''' Returns a new list of 13 upper-case extensions, without dots, on each call. SetupOLE writes
    ''' them to the registry when none are present.
    ''' </summary>
    Public Shared Function GetOLETypes() As ArrayList
        Dim Types As New ArrayList
        Types.Add("DOC")
        Types.Add("DOCX")
        Types.Add("RTF")
        Types.Add("XLS")
        Types.Add("XLSX")
        Types.Add("CSV")
        Types.Add("DJV")
        Types.Add("DJVU")
        Types.Add("HTM")
        Types.Add("HTML")
        Types.Add("MHT")
        Types.Add("PDF")
        Types.Add("TXT")
        Return Types
    End Function

    Public Shared Sub SetupOLE()
        SetupOLE(False)
    End Sub

    ''' <summary>
    ''' With Reset, the OLETypes key is deleted, so the code below finds no entries and writes the
    ''' default list again. Without Reset, UpdateCode is raised to at least 1 before the types are
    ''' checked.
    ''' </summary>
    Public Shared Sub SetupOLE(Reset As Boolean)
        Dim Types As New ArrayList
        'load the static types
        If Reset Then
            'attempt to delete all keys added in Windows Registry 
            Try
                ' Errors such as a missing key are ignored, so a reset on a clean machine does
                ' nothing extra.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKey("Software\JalneVan\OLETypes")
            Catch ex As Exception
                'eat exception
            End Try
        Else
            Dim intNewUpdateCode As Integer = 0
            Dim intCurrentUpdateCode As Integer = 0
            Dim strCurrentUpdateCode As String = ""
            Try
                ' Registry.GetValue returns Nothing when the key is absent and "" when only the
                ' value is absent. Both cases end up as "0" below.
                strCurrentUpdateCode = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "UpdateCode", ""))
            Catch ex As Exception
            End Try
            If strCurrentUpdateCode Is Nothing Then strCurrentUpdateCode = "0"
            ' Non-numeric or blank codes are treated as 0 so that CInt below does not throw.
            If Not IsNothing(strCurrentUpdateCode) AndAlso (Not IsNumeric(strCurrentUpdateCode) Or String.IsNullOrEmpty(strCurrentUpdateCode.Trim)) Then strCurrentUpdateCode = "0"

            intCurrentUpdateCode = CInt(strCurrentUpdateCode)
            intNewUpdateCode = intCurrentUpdateCode

            If intCurrentUpdateCode < 1 Then
                Try
                    intNewUpdateCode = 1
                Catch ex As Exception
                    'eat exception
                End Try
            End If

            ' The registry is written only when the code actually changes.
            If intNewUpdateCode <> intCurrentUpdateCode Then
                Try
                    Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Viewer", "UpdateCode", intNewUpdateCode.ToString)

                Catch ex As Exception
                    'eat exception
                End Try
            End If
        End If

        Try
            ' The value names under OLETypes are the registered extensions. A missing key leaves
            ' the list empty.
            Using OLEKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\JalneVan\OLETypes")
                If OLEKey IsNot Nothing Then
                    Dim Keys() As String = OLEKey.GetValueNames()
                    For Counter As Long = 0 To Keys.Length - 1
                        Types.Add(Keys(CInt(Counter)))
                    Next
                End If
            End Using
        Catch ex As Exception
            'eat exception
        End Try

        Try
            'No "OLE" types found - Setup all known aplications
            If Types.Count = 0 Then
                ' The defaults are written only when no extension is registered at all, so entries
                ' a user has added are never overwritten.
                Types = GetOLETypes()

                For Each entry As String In Types
                    If entry.ToUpper <> "UPDATECODE" Then
                        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\OLETypes", entry, "1")
                    End If
                Next
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Runs OCR on the document and returns its full text. Each recognized word is tagged with the
    ''' parent document's id and given the Delete sync flag. Any failure is rethrown as an
    ''' FBException that carries the original exception.
    ''' </summary>
    Public Shared Function GetFullText(doc As Document) As String
        Try
            OCRDocument(doc, "ABBYY", True, True, True)
            ' The words collection is wired before the loop, because the loop reads each word's
            ' parent document through doc.Words.Parent.
            doc.WireCollection(doc.Words)
            If doc.Words IsNot Nothing Then
                For Each word As Core.Models.Word In doc.Words
                    word.DocumentID = CType(doc.Words.Parent, Document).DocumentID
                    word.SyncFlag = FBEnumerations.ObjectSyncFlag.Delete
                Next
            End If

            Return doc.FullText
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Replaces control characters and codes 127 to 255 with spaces. Tab (9) is replaced as well.
    ''' Only CR (13) and LF (10) are kept, and line endings are then normalized to CRLF.
    ''' </summary>
    Public Shared Function CleanUpText(InText As String) As String
        'remove all non-printable ascii characters that microsoft outlook throws in
        'to mask their password field

        For i As Integer = 0 To 9
            InText = Replace(InText, Chr(i), " ")
        Next
        For i As Integer = 11 To 12
            InText = Replace(InText, Chr(i), " ")
        Next
        For i As Integer = 14 To 31
            InText = Replace(InText, Chr(i), " ")
        Next
        For i As Integer = 127 To &HFF
            ' For values 128 to 255, Chr uses the current ANSI code page, so the exact characters
            ' removed depend on the system.
            InText = Replace(InText, Chr(i), " ")
        Next
        ' CRLF is replaced before lone CR and lone LF, so each pair becomes one break and not two.
        ' Example: "a" CR "b" LF "c" becomes "a" CRLF "b" CRLF "c". Any "|||" already in the input
        ' also becomes a line break.
        InText = Replace(InText, vbCrLf, "|||")
        InText = Replace(InText, vbCr, "|||")
        InText = Replace(InText, vbLf, "|||")
        InText = Replace(InText, "|||", vbCrLf)

        Return InText
    End Function

    ''' <summary>
    ''' Flattens the elements into one string of the form "Name; Value " for each element. Example:
    ''' &lt;a&gt;x&lt;/a&gt;&lt;b&gt;y&lt;/b&gt; gives "a; x b; y ".
    ''' </summary>
    Public Shared Function GetFullText(ByVal Items As IEnumerable(Of Xml.Linq.XElement)) As String
        Dim sb As New System.Text.StringBuilder
        For Each Line As Xml.Linq.XElement In Items
            sb.AppendFormat("{0}; {1} ", Line.Name, Line.Value)
        Next

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Maps each OpenWithList entry for the extension to its command line. A missing key or a read
    ''' error returns an empty table.
    ''' </summary>
    Public Shared Function GetOpenWithEntries(Extension As String) As Hashtable
        Dim retVal As New Hashtable
        Dim OpenWithEntries() As String
        Try
            Using OpenWithKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("." & Extension & "\OpenWithList")
                OpenWithEntries = OpenWithKey.GetSubKeyNames()
            End Using
        Catch ex As Exception
            Return retVal
        End Try

        ' Non-exe entries are processed first, so their commands take priority.
        For Each EntryKey As String In OpenWithEntries
            'Only attempt to process non-exe entries
            If Not EntryKey.ToUpper.EndsWith(".EXE") AndAlso Not retVal.Contains(EntryKey) Then
                Dim EntryApplication As String = ""
                'Attempt to get the open cmd from the local key
                Try
                    ' The edit command under the extension's own entry is tried first, then the
                    ' edit command under Applications, then the open command under Applications.
                    EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\." & Extension & "\OpenWithList\" & EntryKey & "\shell\edit\command", "", ""))
                Catch ex As Exception

                End Try
                'Attempt to find the application key as local EditFlags did not have an edit option
                If String.IsNullOrEmpty(EntryApplication) Then
                    Try
                        EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\" & EntryKey & "\shell\edit\command", "", ""))
                    Catch ex As Exception

                    End Try
                End If
                'open command was not found attempt to use local open command
                If String.IsNullOrEmpty(EntryApplication) Then
                    Try
                        EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\" & EntryKey & "\shell\open\command", "", ""))
                    Catch ex As Exception

                    End Try
                End If
                If Not String.IsNullOrEmpty(EntryApplication) Then
                    retVal.Add(EntryKey, EntryApplication)
                End If
            End If
        Next
        ' Exe entries are processed second. Each is added only if its command line is not already
        ' in the table, so an exe that resolves to the same command as an earlier entry is left
        ' out.
        For Each EntryKey As String In OpenWithEntries
            'Now process the exe entries
            If EntryKey.ToUpper.EndsWith(".EXE") Then
                Dim EntryApplication As String = ""
                'Attempt to get the open cmd from the local key
                Try
                    EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\." & Extension & "\OpenWithList\" & EntryKey & "\shell\edit\command", "", ""))
                Catch ex As Exception

                End Try
                'Attempt to find the application key as local EditFlags did not have an edit option
                If String.IsNullOrEmpty(EntryApplication) Then
                    Try
                        EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\" & EntryKey & "\shell\edit\command", "", ""))
                    Catch ex As Exception

                    End Try
                End If
                'open command was not found attempt to use local open command
                If String.IsNullOrEmpty(EntryApplication) Then
                    Try
                        EntryApplication = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\Applications\" & EntryKey & "\shell\open\command", "", ""))
                    Catch ex As Exception

                    End Try
                End If
                If Not String.IsNullOrEmpty(EntryApplication) Then
                    If Not retVal.ContainsValue(EntryApplication) Then
                        retVal.Add(EntryKey, EntryApplication)
                    End If
                End If
            End If
        Next

        Return retVal
    End Function

    ''' <summary>
    ''' Only the current thread is changed. A plain "es" culture with no region does not match the
    ''' "es-" prefix.
    ''' </summary>
    Public Shared Sub SetRelativeCurrentUICulture()
        ' Use es-MX for all Spanish speaking cultures.
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString.StartsWith("es-") Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.GetCultureInfo("es-MX")
        End If
        Return
    End Sub


    ''' <summary>
    ''' Compares two objects of exactly the same runtime type by reading each public property
    ''' through reflection. Null or string arguments throw before any comparison.
    ''' </summary>
    Public Shared Function Compare(ByVal Object1 As Object, ByVal Object2 As Object) As Boolean
        If Object1 Is Nothing Then
            Throw New ArgumentNullException("Object1 cannot be null")
        ElseIf Object2 Is Nothing Then
            Throw New ArgumentNullException("Object2 cannot be null")
        ElseIf TypeOf Object1 Is String Then
            Throw New ArgumentNullException("Object1 cannot be String")
        ElseIf TypeOf Object2 Is String Then
            Throw New ArgumentNullException("Object2 cannot be String")
        End If

        Dim Type1 As Type
        Dim Type2 As Type
        Type1 = Object1.GetType
        Type2 = Object2.GetType

        ' Compare type
        If Not Type1.Equals(Type2) Then
            Return False
        End If

        ' Compare properties
        Dim pi As System.Reflection.PropertyInfo

        For Each pi In Type1.GetProperties
            ' Get property value
            Dim v1 As Object = Type1.InvokeMember(pi.Name, _
                                System.Reflection.BindingFlags.GetProperty, _
                                Nothing, Object1, Nothing)
            ' Type1 is used to read Object2 as well. This is valid because the check above ensures
            ' both types are identical.
            Dim v2 As Object = Type1.InvokeMember(pi.Name, _
                                System.Reflection.BindingFlags.GetProperty, _
                                Nothing, Object2, Nothing)

            ' Properties that hold a BaseCollection are ignored entirely, even if the two
            ' collections differ.
            If TypeOf v1 Is BaseCollection Then
                ' Don't compare collections, since these are temporary
            Else

                ' Compare values
                If v1 Is Nothing AndAlso v2 Is Nothing Then
                    ' Equal
                ElseIf v1 Is Nothing OrElse v2 Is Nothing Then
                    Return False
                ElseIf TypeOf v1 Is ArrayList Then
                    If Not (TypeOf v2 Is ArrayList) Then Return False
                    If Not CType(v1, ArrayList).Count = CType(v2, ArrayList).Count Then Return False

                    For i As Integer = 0 To CType(v1, ArrayList).Count - 1
                        Dim oitem1 = CType(v1, ArrayList).Item(i)
                        Dim oitem2 = CType(v2, ArrayList).Item(i)
                        If oitem1 Is Nothing AndAlso oitem2 Is Nothing Then
                            'Equal
                        ElseIf oitem1 Is Nothing OrElse oitem2 Is Nothing Then
                            Return False
                        Else
                            If Not oitem1.Equals(oitem2) Then
                                Return False
                            End If
                        End If
                    Next
                ElseIf TypeOf v1 Is Array Then
                    If Not (TypeOf v2 Is Array) Then Return False
                    If Not CType(v1, System.Array).Length = CType(v2, System.Array).Length Then Return False

                    For i As Integer = 0 To CType(v1, System.Array).Length - 1
                        Dim oitem1 = CType(v1, System.Array)(i)
                        Dim oitem2 = CType(v2, System.Array)(i)
                        If oitem1 Is Nothing AndAlso oitem2 Is Nothing Then
                            'Equal
                        ElseIf oitem1 Is Nothing OrElse oitem2 Is Nothing Then
                            Return False
                        Else
                            If Not oitem1.Equals(oitem2) Then
                                Return False
                            End If
                        End If
                    Next
                Else
                    ' For all other values, the type's own Equals decides. Plain reference types
                    ' are therefore equal only if they are the same instance.
                    If Not v1.Equals(v2) Then
                        Return False
                    End If
                End If
            End If
        Next

        ' Success
        Return True
    End Function

    ''' <summary>
    ''' GZip-compresses the whole byte array in memory. A null body throws from the MemoryStream
    ''' constructor.
    ''' </summary>
    Public Shared Function Compress(body As Byte()) As Byte()
        Using stream = New IO.MemoryStream(body)
            Using zipped = New IO.MemoryStream()
                Using gzip As IO.Compression.GZipStream = New IO.Compression.GZipStream(zipped, IO.Compression.CompressionMode.Compress)
                    Dim buffer = New Byte(CInt(stream.Length) - 1) {}
                    stream.Read(buffer, 0, buffer.Length)
                    gzip.Write(buffer, 0, buffer.Length)
                End Using
                ' ToArray is called only after the GZipStream is disposed, because disposing it
                ' flushes the final block and footer. Reading the array inside the inner Using
                ' would give truncated output.
                Return zipped.ToArray
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads the GZip data one byte at a time until ReadByte returns -1. Data that is not valid
    ''' GZip throws.
    ''' </summary>
    Public Shared Function Decompress(body() As Byte) As Byte()
        Using stream = New IO.MemoryStream(body)
            Using unzip = New IO.MemoryStream()
                Using gzip As IO.Compression.GZipStream = New IO.Compression.GZipStream(stream, IO.Compression.CompressionMode.Decompress)
                    Dim i As Integer = gzip.ReadByte()
                    While i <> -1
                        unzip.WriteByte(CByte(i))
                        i = gzip.ReadByte
                    End While
                End Using
                Return unzip.ToArray
            End Using
        End Using
    End Function

    Public Shared ReadOnly Property FieldCount As Integer
        Get
            Return 20
        End Get
    End Property

    Public Shared ReadOnly Property RecentFilesCountPerUserPerProject As Integer
        Get
            Return 30
        End Get
    End Property

    ''' <summary>
    ''' KeyPress handler that auto-completes and limits input to list entries.
    ''' </summary>
    Public Shared Sub AutoComplete_ComboBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim cb = CType(sender, ComboBox)
        AutoComplete(cb, e, True)
        sender = cb
    End Sub

    ''' <summary>
    ''' Completes the typed prefix against the combo's items for every field type except
    ''' ProjectLink, which is searched by the timer path. The field comes from the Tag, either
    ''' directly or through its late-bound fld member.
    ''' </summary>
    Public Shared Sub AutoComplete(ByRef cb As System.Windows.Forms.ComboBox, e As System.Windows.Forms.KeyPressEventArgs, Optional blnLimitToList As Boolean = False)
        Dim strTempText As String
        Dim fld As Field
        If TypeOf cb.Tag Is Field Then
            fld = CType(cb.Tag, Field)
        Else
            fld = CType(cb.Tag.fld, Field)
        End If

        If fld IsNot Nothing AndAlso fld.Type <> FBEnumerations.FieldType.ProjectLink Then

            ' Backspace with the caret past position 1 removes one character from the predicted
            ' text. Otherwise the selection is cleared and the key is left unhandled, so the
            ' default backspace still runs.
            If e.KeyChar = Chr(8) Then
                If cb.SelectionStart > 1 Then
                    If cb.SelectionLength = 0 Then
                        strTempText = cb.Text.Substring(0, cb.Text.Length - 1)
                    Else
                        strTempText = cb.Text.Substring(0, cb.SelectionStart - 1)
                    End If
                Else
                    cb.SelectedText = ""
                    Return
                End If
            Else
                ' Text after the selection is discarded, because the selection holds the
                ' previously suggested suffix.
                If cb.SelectionLength = 0 Then
                    strTempText = cb.Text & e.KeyChar
                Else
                    strTempText = cb.Text.Substring(0, cb.SelectionStart) & e.KeyChar
                End If
            End If

            Dim intIndex As Integer = -1

            ' FindString matches items that start with the text and ignores case.
            intIndex = cb.FindString(strTempText)

            ' On a match the item is selected and the untyped remainder is highlighted. Example:
            ' "Ap" plus "r" finds "Apricot", shows it, and selects "icot" from position 3. Setting
            ' Handled stops the character from being inserted a second time.
            If intIndex <> -1 Then
                cb.SelectedText = ""
                cb.SelectedIndex = intIndex
                cb.SelectionStart = strTempText.Length
                cb.SelectionLength = cb.Text.Length
                e.Handled = True
            Else
                ' When no item matches and input is limited to the list, the keystroke is
                ' discarded.
                If blnLimitToList Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            End If
        End If
    End Sub

    Public Shared Sub AutoComplete_ComboBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Dim cb As ComboBox = TryCast(sender, ComboBox)
        If cb IsNot Nothing Then
            ' While the timer is running, later key presses, even in another combo, do not change
            ' which combo is tracked. Only the first combo is watched until the timer stops.
            If Not tmrAutoComplete.Enabled Then
                GetFocusedProjectLinkCombo = cb
                tmrAutoComplete.Interval = 3000
                tmrAutoComplete.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a search on click when the combo is empty or holds only the "--No Results Found--"
    ''' placeholder row. Either column may hold the placeholder.
    ''' </summary>
    Public Shared Sub AutoComplete_ComboBox_Click(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        Dim cb As ComboBox = TryCast(sender, ComboBox)
        If cb IsNot Nothing Then
            Dim blnGet As Boolean = False
            If cb.Items.Count = 1 Then
                For Each ov2 As DataRowView In cb.Items
                    If IsValidColumn(ov2, "KeyValue") AndAlso IsValidColumn(ov2, "KeyVisualValue") Then
                        If ov2("KeyValue") = "--No Results Found--" OrElse ov2("KeyVisualValue") = "--No Results Found--" Then
                            blnGet = True
                        End If
                    End If
                Next
            ElseIf cb.Items.Count = 0 Then
                blnGet = True
            End If
            If blnGet Then AutocompleteWithContains(cb, True)
        End If

    End Sub
    Public Shared Sub Timer_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAutoComplete.Tick
        Dim cb As ComboBox = GetFocusedProjectLinkCombo
        Dim fld As Field = Nothing
        ' Nothing happens unless the text has changed since the last search, so an idle combo does
        ' not trigger repeated lookups every 3 seconds.
        If OldProjectLinkComboboxValue <> cb.Text Then
            Try
                If cb IsNot Nothing AndAlso cb.Tag IsNot Nothing AndAlso TypeOf cb.Tag Is ctlProjectLinkCombo Then
                    fld = cb.Tag.Field
                ElseIf cb IsNot Nothing AndAlso cb.Tag IsNot Nothing AndAlso Not TypeOf cb.Tag Is Field AndAlso TypeOf cb.Tag.Fields Is Field Then
                    fld = cb.Tag.Fields
                Else
                    fld = CType(cb.Tag, Field)
                End If

                If fld IsNot Nothing AndAlso fld.Type = FBEnumerations.FieldType.ProjectLink Then
                    ' The timer is stopped during the search so that no further tick runs while it
                    ' is in progress. It is restarted afterward and keeps polling.
                    tmrAutoComplete.Stop()
                    AutocompleteWithContains(cb)
                    tmrAutoComplete.Start()
                End If
            Catch
                ' Do nothing.
            End Try
        End If

    End Sub

    Public Shared Sub AutocompleteWithContains(ctl As System.Windows.Forms.ComboBox, Optional Click As Boolean = False)
        Dim blnComboChangeContainsValue As Boolean = False
        If (ctl.Tag IsNot Nothing AndAlso TypeOf (ctl) Is ComboBox) OrElse TypeOf ctl.Tag Is ctlProjectLinkCombo Then
            Dim fld As Field

            Dim cb As ComboBox = ctl

            If ctl IsNot Nothing AndAlso ctl.Tag IsNot Nothing AndAlso TypeOf ctl.Tag Is ctlProjectLinkCombo Then
                fld = ctl.Tag.Field
            ElseIf ctl IsNot Nothing AndAlso ctl.Tag IsNot Nothing AndAlso Not TypeOf ctl.Tag Is Field AndAlso TypeOf ctl.Tag.Fields Is Field Then
                fld = ctl.Tag.Fields
            Else
                fld = CType(ctl.Tag, Field)
            End If

            ' The text is recorded before searching so that Timer_tick skips this same text next
            ' time.
            OldProjectLinkComboboxValue = ctl.Text
            Try

                ' A search runs when the combo has no selected value, meaning Nothing or a value
                ' that VB's late-bound equality treats as Nothing, such as an empty string. If a
                ' value is already selected, the search runs only on a click. Any error is
                ' ignored.
                If Not IsDBNull(ctl.SelectedValue) AndAlso ctl.SelectedValue = Nothing Then
                    GetProjectLinkFilesField(ctl, ctl.Text, Click)
                Else
                    If Click Then
                        GetProjectLinkFilesField(ctl, ctl.Text, Click)
                    End If
                End If

            Catch
                ' Do nothing.
            End Try
        End If
    End Sub

End Class
