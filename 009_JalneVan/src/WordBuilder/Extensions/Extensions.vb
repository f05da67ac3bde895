' Gathers the paragraphs of a DocX document's main body and of every header and footer variant
' into one flat list, so a caller can scan all paragraphs in a single pass.
Imports Xceed.Words.NET
Imports System.Collections.Generic

Namespace WordBuilder.Extensions
Friend Module Extensions
    ''' <summary>
    '''  https://xceeded.com/forum/return-all-paragraphs-in-a-document/
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function AllParagraphs(document As DocX) As IEnumerable
        Dim results = New List(Of Paragraph)()
        ' Body paragraphs come first, then headers in first, even, odd order, then footers in the
        ' same order; the result is returned as a non-generic IEnumerable, so items arrive as
        ' Object.
        results.AddRange(document.Paragraphs)

        ' A header or footer variant may be absent, and the Nothing check skips it rather than
        ' reading Paragraphs from a missing part.
        If Not IsNothing(document.Headers.First) Then _
            results.AddRange(document.Headers.First.Paragraphs)

        If Not IsNothing(document.Headers.Even) Then _
            results.AddRange(document.Headers.Even.Paragraphs)

        If Not IsNothing(document.Headers.Odd) Then _
            results.AddRange(document.Headers.Odd.Paragraphs)

        If Not IsNothing(document.Footers.First) Then _
            results.AddRange(document.Footers.First.Paragraphs)

        If Not IsNothing(document.Footers.Even) Then _
            results.AddRange(document.Footers.Even.Paragraphs)

        If Not IsNothing(document.Footers.Odd) Then _
            results.AddRange(document.Footers.Odd.Paragraphs)
        Return results
    End Function

End Module
End Namespace
