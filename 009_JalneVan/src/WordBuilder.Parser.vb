Imports JalneVan.WordBuilder.Extensions
Imports JalneVan.WordBuilder.Models
Imports Xceed.Words.NET

Public Class Parser

    ''' <summary>
    ''' Loads the Word bytes, rewrites at most one hidden tag per paragraph through the business
    ''' script evaluator, and returns the saved document as a new byte array.
    ''' </summary>
    Public Shared Function ParseTags(business As JalneVan.Business.BaseBusiness, wordBytes() As Byte, context As JalneVan.RoutingRuleContext) As Byte()
        Using ms As New IO.MemoryStream(wordBytes)
            Using doc As DocX = DocX.Load(ms)
                ' parse template for variables
                For Each p As Paragraph In doc.AllParagraphs

                    ' Fix issue whereby newlines are not inserted correctly.
                    p.ReplaceText("\\n", Environment.NewLine)

                    ' Replace any tag of the form [NFM:var=.../] (part of a word)
                    ' Find tags in the text 
                    Dim l_tags As List(Of HiddenTag) = FindTags(p, "[NFM:var=", "[/NFM]", HiddenTagType.CONDITION)
                    Dim l_tagsVars As List(Of HiddenTag) = FindTags(p, "[NFMVAR]", "[/NFMVAR]", HiddenTagType.EXPRESSION)

                    ' Expression tags are appended after condition tags, so when a paragraph has
                    ' any, the last expression tag is the one handled below.
                    If Not IsNothing(l_tagsVars) AndAlso l_tagsVars.Count > 0 Then
                        l_tags.AddRange(l_tagsVars)
                    End If

                    If Not IsNothing(l_tags) AndAlso l_tags.Count > 0 Then
                        ' Only need to process the LAST tag (before replacing text once)
                        Dim l_t As HiddenTag = l_tags(l_tags.Count - 1)

                        Select Case l_t.Type
                            Case HiddenTagType.CONDITION
                                ' The condition runs as VBScript with an empty variable table; any
                                ' result other than TRUE in any letter case deletes the whole tag
                                ' text, while TRUE leaves it in place.
                                Dim value As String = business.Scripting_Evaluate(l_t.ExpressionText, New Hashtable, JalneVan.FBEnumerations.RoutingRule_ScriptType.VBScript, context)

                                If value.ToUpper <> "TRUE" Then
                                    p.ReplaceText(l_t.Text, "")
                                End If

                            Case HiddenTagType.EXPRESSION
                                Dim value As String = business.Scripting_Evaluate(l_t.ExpressionText, New Hashtable, JalneVan.FBEnumerations.RoutingRule_ScriptType.VBScript, context)

                                Dim styleHidden As Xceed.Words.NET.Formatting = New Xceed.Words.NET.Formatting() With {
                                        .Hidden = False
                                    }
                                ' The value is inserted visible at the tag's start, then the tag
                                ' text is replaced with nothing, so [NFMVAR]x[/NFMVAR] ends up as
                                ' the evaluated value of x.
                                p.InsertText(l_t.StartIndex, value, False, styleHidden)
                                p.ReplaceText(l_t.Text, "")

                        End Select

                    End If

                Next

                Using fileStream As New System.IO.MemoryStream()
                    doc.SaveAs(fileStream)
                    Return fileStream.ToArray
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns tags of one kind in ascending start order; an opening tag with no later unused
    ''' closing tag is skipped.
    ''' </summary>
    Private Shared Function FindTags(paragraph As Paragraph, startTag As String, endTag As String, type As HiddenTagType) As List(Of HiddenTag)
        Dim l_tags As New List(Of HiddenTag)

        ' Find opening and closing tags
        Dim l_tagOpen As List(Of Integer) = paragraph.FindAll(startTag)
        Dim l_tagClose As List(Of Integer) = paragraph.FindAll(endTag)

        ' Pair nested tags together to link start/end
        For x As Integer = l_tagOpen.Count - 1 To 0 Step -1
            Dim l_idxStart As Integer = l_tagOpen(x)
            ' Opening tags are walked from last to first and each takes the nearest unused closing
            ' tag after it, so nesting pairs inner first: opens at 0 and 10 with closes at 20 and
            ' 30 give 10-20 and 0-30.
            Dim l_idxEnd As Integer = l_tagClose.FindIndex(Function(i) i > l_idxStart)
            If l_idxEnd > -1 Then
                Dim l_end As Integer = l_tagClose(l_idxEnd)
                Dim l_tag As New HiddenTag
                l_tag.StartIndex = l_idxStart
                l_tag.EndIndex = l_end
                ' Text spans both markers: [NFMVAR]x[/NFMVAR] at 0 has its close at 9, so the
                ' length is 9 + 9 - 0 = 18.
                l_tag.Text = paragraph.Text.Substring(l_idxStart, (l_end + endTag.Length) - l_idxStart)
                l_tag.Type = type
                Select Case type
                    Case HiddenTagType.CONDITION
                        ' Image template variable like this: [NFM:var=fbNonProduction][/NFM]
                        ' Extract out variable name of expression from variable tag
                        Dim l_idx As Integer = l_tag.Text.IndexOf("]", StringComparison.Ordinal)
                        ' For [NFM:var=abc][/NFM] the first ] is at 12, so the text before it
                        ' minus the start marker is abc.
                        l_tag.ExpressionText = l_tag.Text.Substring(0, l_idx).Replace(startTag, "")

                    Case HiddenTagType.EXPRESSION
                        l_tag.ExpressionText = l_tag.Text.Replace(startTag, "").Replace(endTag, "")

                End Select
                ' Inserting at the front while walking backwards keeps ascending order; removing
                ' the used closing tag stops another opening tag from pairing with it.
                l_tags.Insert(0, l_tag)
                ' Remove this closing tag
                l_tagClose.RemoveAt(l_idxEnd)
            End If
        Next

        Return l_tags
    End Function

End Class
