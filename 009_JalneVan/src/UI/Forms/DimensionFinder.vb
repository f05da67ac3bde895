Namespace UI.Forms
''' <summary>
''' Finds where a keyword stands among a document's recognised words, for the template setup's
''' dynamic zones.
''' </summary>
Public Class DimensionFinder

    ''' <summary>
    ''' The words on Page (0-based) whose text is KeyWord. IgnoreCase = 1 compares without case,
    ''' WholeWord = 1 needs the whole word to match (else the word need only contain it). Each
    ''' occurrence's Tag is its number on the page, counted from FirstIndex, which is what an index
    ''' zone's DuplicateWordIndex names. Nothing when the document has no words.
    ''' </summary>
    Public Function FindMultipleWords(ByVal Document As JalneVan.Document, ByVal Page As Integer, ByVal KeyWord As String,
                                      ByVal IgnoreCase As Integer, ByVal WholeWord As Integer, ByVal FirstIndex As Integer) As WordCollection
        If Document Is Nothing OrElse Document.Words Is Nothing OrElse String.IsNullOrEmpty(KeyWord) Then Return Nothing
        Dim found As New WordCollection
        Dim cmp As StringComparison = If(IgnoreCase = 1, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
        Dim n As Integer = FirstIndex
        For Each w As Word In Document.Words
            If w.Page <> Page OrElse w.buv Is Nothing Then Continue For
            Dim hit As Boolean = If(WholeWord = 1, String.Equals(w.buv.Trim, KeyWord.Trim, cmp), w.buv.IndexOf(KeyWord.Trim, cmp) >= 0)
            If hit Then
                w.Tag = n
                n += 1
                found.Add(w, False)
            End If
        Next
        Return found
    End Function

End Class
End Namespace
