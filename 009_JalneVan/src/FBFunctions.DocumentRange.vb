' Works out a MIME content type for a file extension, loads one page of documents for a file with
' each creator's display name filled in, and turns a document collection into a list for sorting
' by divider and separator. The content type comes from the local registry first and from a
' built-in extension table second. Document loading runs two collection queries through the
' business layer: the documents are fetched first, then only the users who created them. Sorting
' copies the active documents into a plain list and leaves the ordering to SortDocuments.
Imports System.Drawing.Imaging


Imports Microsoft.Win32
Imports System.Linq.Expressions
Imports System.Web
Imports JalneVan.Business
Imports JalneVan.Core.Interfaces

Partial Public Class FBFunctions

    Public Shared Function GetContentType(ByVal Extension As String) As String
        Dim ret As String = ""
        Try
            ' Extension is expected without its leading dot, which is added here; for "pdf" the
            ' value is read from the registry key HKEY_CLASSES_ROOT\.pdf. A missing key or value
            ' becomes an empty string, and any registry error is caught and also becomes empty, so
            ' the table below is used.
            ret = System.Convert.ToString(Registry.GetValue("HKEY_CLASSES_ROOT\." & Extension, "Content Type", ""))
        Catch ex As System.Exception
            ret = ""
        End Try
        If String.IsNullOrEmpty(ret) Then
            ' The registry answer always wins; the table is only consulted when it is empty.
            ' Extension must not be Nothing at this point because ToUpper is called on it.
            ' Upper-casing makes the match case-insensitive, so "Jpg" and "JPEG" both give
            ' image/jpeg.
            Select Case Extension.ToUpper
                Case "FBV"
                    ret = "application/fbviewer"
                Case "FBV4"
                    ret = "application/fbviewer4"
                Case "TIF", "TIFF"
                    ret = "image/tiff"
                Case "JPG", "JPEG", "JPE"
                    ret = "image/jpeg"
                Case "GIF"
                    ret = "image/gif"
                Case "PNG"
                    ret = "image/png"
                Case "XLA", "XLC", "XLM", "XLS", "XLT", "XLW"
                    ret = "application/vnd.ms-excel"
                Case "XLSX"
                    ret = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"
                Case "XLTX"
                    ret = "application/vnd.openxmlformats-officedocument.spreadsheetml.template"
                Case "XLSM"
                    ret = "application/vnd.ms-excel.sheet.macroEnabled.12"
                Case "XLTM"
                    ret = "application/vnd.ms-excel.template.macroEnabled.12"
                Case "XLAM"
                    ret = "application/vnd.ms-excel.addin.macroEnabled.12"
                Case "XLSB"
                    ret = "application/vnd.ms-excel.sheet.binary.macroEnabled.12"
                Case "CSV"
                    ret = "text/csv"
                Case "DOC", "DOT"
                    ret = "application/msword"
                Case "DOCX"
                    ret = "application/vnd.openxmlformats-officedocument.wordprocessingml.document"
                Case "DOTX"
                    ret = "application/vnd.openxmlformats-officedocument.wordprocessingml.template"
                Case "DOCM"
                    ret = "application/vnd.ms-word.document.macroEnabled.12"
                Case "DOTM"
                    ret = "application/vnd.ms-word.template.macroEnabled.12"
                Case "ASF", "ASR", "ASX"
                    ret = "video/x-ms-asf"
                Case "AU"
                    ret = "audio/basic"
                Case "AVI"
                    ret = "video/x-msvideo"
                Case "CSS"
                    ret = "text/css"
                Case "EPS"
                    ret = "application/postscript"
                Case "HTM", "HTML", "STM", "MHT"
                    ret = "text/html"
                Case "ICO"
                    ret = "image/x-icon"
                Case "LSF", "LSX"
                    ret = "video/x-la-asf"
                Case "MDB"
                    ret = "application/x-msaccess"
                Case "MID", "MIDI"
                    ret = "audio/mid"
                Case "MOV", "QT"
                    ret = "video/quicktime"
                Case "MOVIE"
                    ret = "video/x-sgi-movie"
                Case "MP2", "MP3", "MPE", "MPEG", "MPG", "MPV2"
                    ret = "video/mpeg"
                Case "PDF"
                    ret = "application/pdf"
                Case "PPS", "PPT", "POT", "PPA"
                    ret = "application/vnd.ms-powerpoint"
                Case "PPSX"
                    ret = "application/vnd.openxmlformats-officedocument.presentationml.slideshow"
                Case "PPTX"
                    ret = "application/vnd.openxmlformats-officedocument.presentationml.presentation"
                Case "POTX"
                    ret = "application/vnd.openxmlformats-officedocument.presentationml.template"
                Case "PPAM"
                    ret = "application/vnd.ms-powerpoint.addin.macroEnabled.12"
                Case "PPTM"
                    ret = "application/vnd.ms-powerpoint.presentation.macroEnabled.12"
                Case "POTM"
                    ret = "application/vnd.ms-powerpoint.template.macroEnabled.12"
                Case "PPSM"
                    ret = "application/vnd.ms-powerpoint.slideshow.macroEnabled.12"
                Case "PS"
                    ret = "application/postscript"
                Case "PUB"
                    ret = "application/x-mspublisher"
                Case "RA", "RAM"
                    ret = "audio/x-pn-realaudio"
                Case "RTF"
                    ret = "application/rtf"
                Case "RTX"
                    ret = "text/richtext"
                Case "SWF"
                    ret = "application/x-shockwave-flash"
                Case "TXT", "BAS"
                    ret = "text/plain"
                Case "WAV"
                    ret = "audio/x-wav"
                Case "WRI"
                    ret = "application/x-mswrite"
                Case Else
                    ' Any extension not listed falls back to this generic download type, so the
                    ' function never returns an empty string.
                    ret = "application/x-msdownload"
            End Select
        End If
        Return ret
    End Function

    ''' <summary>
    ''' rangeBegin, rangeLength and sort are passed straight into the document filter, so the
    ''' business layer decides how paging and ordering are applied.
    ''' </summary>
    Public Shared Function GetDocumentRangeByFileID(ByVal Business As Business.Standard, ByVal FileID As Long, ByVal rangeBegin As Long,
                                                    ByVal rangeLength As Long, sort As String) As DocumentCollection
        Dim documents As New DocumentCollection
            documents.Filter.FileID = FileID
            documents.Filter.RangeBegin = rangeBegin
            documents.Filter.RangeLength = rangeLength
            documents.Filter.Sort = sort

            ' GetCollection fills the collection from its Filter, so all filter values must be set
            ' before this call.
            Business.GetCollection(documents)

            ' Each creator ID is taken only once, so one user query covers the whole page. For
            ' creators 7, 7 and 9, the list is {7, 9}.
            Dim userIDs As List(Of Long) = documents.Cast(Of Document).Select(Function(d) d.UserCreated).Distinct().ToList()
            ' The Using block disposes the user collection once the names have been copied onto
            ' the documents.
            Using users As New UserCollection
                users.Filter.MultiIDs.AddRange(userIDs)
                Business.GetCollection(users)

                For i As Integer = 0 To documents.Count - 1
                    ' Only users whose DocumentSecurityID is 0 are matched. SingleOrDefault gives
                    ' Nothing when no user matches, but it throws if more than one loaded user has
                    ' the same ID with security ID 0.
                    Dim displayName = users.Cast(Of User).Where(Function(u) u.DocumentSecurityID = 0 AndAlso u.ID = documents(i).UserCreated).Select(Function(u) u.DisplayName).SingleOrDefault()

                    ' When there is no match or the display name is empty, UserNameFiled keeps
                    ' whatever value the document was loaded with.
                    If Not String.IsNullOrEmpty(displayName) Then
                        documents(i).UserNameFiled = displayName
                    End If

                Next
            End Using

            Return documents
    End Function

    Public Shared Function SortDocumentsBySeparatorAndDivider(documents As DocumentCollection, dividers As DividerCollection,
                                                              sortDividers As FBEnumerations.SortOrder,
                                                              rangeBegin As Long, rangeLength As Long,
                                                              Optional separators As SeparatorCollection = Nothing,
                                                              Optional sortSeparators As FBEnumerations.SortOrder = FBEnumerations.SortOrder.Ascending) As List(Of Document)
        Dim docList As New List(Of Document)
        ' Only indices 0 through CountActive - 1 are copied, so entries past that position are
        ' left out of the sorted result. For CountActive 5, items 0 to 4 are copied, and a
        ' CountActive of 0 gives an empty list.
        For i As Integer = 0 To CInt(documents.CountActive - 1)
            docList.Add(documents(i))
        Next

        ' Dividers, separators, their sort orders and the range are passed through unchanged. When
        ' separators is omitted it is Nothing, and SortDocuments receives it that way.
        Return SortDocuments(docList, dividers, sortDividers, rangeBegin, rangeLength, separators, sortSeparators)
    End Function


End Class
