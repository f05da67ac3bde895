Namespace WordBuilder

    ''' <summary>
    ''' Fills the variables of a Word (DOCX) form: each $$NAME$$ in the text of the document body,
    ''' headers and footers becomes the value of the document's form data of that name (the
    ''' document and form variables of Document.GetEformData). A placeholder split over differently
    ''' formatted runs is not found.
    ''' </summary>
    Public Class Replacer

        Public Shared Function ReplaceVariables(ByVal business As JalneVan.Business.BaseBusiness, ByVal document As Document, ByVal wordBytes() As Byte, ByVal eform As Eform) As Byte()
            If wordBytes Is Nothing Then Return Nothing
            Dim values As List(Of Document.FBEFData) = document.GetEformData(business, eform)
            If values Is Nothing OrElse values.Count = 0 Then Return wordBytes
            Using ms As New System.IO.MemoryStream
                ms.Write(wordBytes, 0, wordBytes.Length)
                Using zip As New System.IO.Compression.ZipArchive(ms, System.IO.Compression.ZipArchiveMode.Update, True)
                    For Each entry As System.IO.Compression.ZipArchiveEntry In zip.Entries.ToList
                        Dim fullName As String = entry.FullName
                        Dim name As String = fullName.ToLower
                        If Not (name = "word/document.xml" OrElse (name.StartsWith("word/header") OrElse name.StartsWith("word/footer")) AndAlso name.EndsWith(".xml")) Then Continue For
                        Dim xml As String
                        Using r As New System.IO.StreamReader(entry.Open())
                            xml = r.ReadToEnd()
                        End Using
                        Dim changed As String = xml
                        For Each v As Document.FBEFData In values
                            If String.IsNullOrEmpty(v.FieldName) Then Continue For
                            changed = changed.Replace("$$" & v.FieldName & "$$", System.Security.SecurityElement.Escape(If(v.FieldValue, String.Empty)))
                        Next
                        If changed <> xml Then
                            entry.Delete()
                            Using w As New System.IO.StreamWriter(zip.CreateEntry(fullName).Open(), New System.Text.UTF8Encoding(False))
                                w.Write(changed)
                            End Using
                        End If
                    Next
                End Using
                Return ms.ToArray()
            End Using
        End Function

    End Class

End Namespace
