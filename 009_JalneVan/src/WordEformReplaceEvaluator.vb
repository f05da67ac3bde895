' Supplies replacement text during an Aspose.Words find-and-replace. Each matched token has its $$
' markers removed and is looked up by field name, ignoring case, in EformDataList. The first
' matching field's value replaces the match.
Imports Aspose.Words.Replacing
Imports System.Text.RegularExpressions

Public Class WordEformReplaceEvaluator
    Implements IReplacingCallback

    Public EformDataList As IList(Of Document.FBEFData) = New List(Of Document.FBEFData)()

    Public Function Replacing(e As ReplacingArgs) As ReplaceAction Implements IReplacingCallback.Replacing
        If e Is Nothing Then
            Throw New ArgumentNullException("e")
        End If

        ' If no field matches, the replacement stays empty, so unknown tokens are deleted from the
        ' document.
        Dim replacement As String = String.Empty

        ' A match of "$$name$$" becomes the key "NAME".
        Dim matchingKey As String = e.Match.ToString().Replace("$$", String.Empty).ToUpper()

        For Each efd In EformDataList
            If efd.FieldName.ToUpper() = matchingKey Then
                replacement = efd.FieldValue
                Exit For
            End If
        Next

        e.Replacement = replacement

        Return ReplaceAction.Replace
    End Function
End Class
