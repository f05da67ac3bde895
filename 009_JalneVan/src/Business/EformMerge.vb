''' <summary>
''' Fills a form template with data (BaseBusiness.MergeEform). Each value added under a name
''' replaces the placeholder $$NAME$$ (case is ignored). EFormName is the template file, or for a
''' web form the template HTML itself; MergeForm then writes the result to OutputFile, or for a
''' web form puts the merged HTML into OutputFile. A PDF form gets its fields, a Word form its form
''' fields filled: a field takes the value added under its name (case is ignored), a Word field also the
''' value whose $$NAME$$ it shows. Other templates are copied unchanged. Detail rows are kept for
''' handlers (Detail_...) and not merged.
''' </summary>
Public Class EformMerge

    Public Event MergeProgress(ByVal Status As String, ByVal ElementName As String, ByVal ElementValue As String)
    Public Event Status(ByVal StatusText As String)

    Public Property EFormName As String = String.Empty
    Public Property OutputFile As String = String.Empty
    Public Property Extension As String = String.Empty
    Public Property LastError As String = String.Empty

    Private ReadOnly m_Data As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly m_Detail As New SortedDictionary(Of Long, List(Of KeyValuePair(Of String, String)))

    Public Sub Data_Add(ByVal Name As String, ByVal Value As Object)
        m_Data.Add(New KeyValuePair(Of String, String)(Name, If(Value Is Nothing, String.Empty, Value.ToString)))
    End Sub

    ''' <summary>
    ''' Sets every value added under Name (or adds it when there is none).
    ''' </summary>
    Public Sub Data_Replace(ByVal Name As String, ByVal Value As Object)
        Dim found As Boolean = False
        For i As Integer = 0 To m_Data.Count - 1
            If String.Equals(m_Data(i).Key, Name, StringComparison.OrdinalIgnoreCase) Then
                m_Data(i) = New KeyValuePair(Of String, String)(m_Data(i).Key, If(Value Is Nothing, String.Empty, Value.ToString))
                found = True
            End If
        Next
        If Not found Then Data_Add(Name, Value)
    End Sub

    ''' <summary>
    ''' The first value under Name: of the form data for Row 0, else of that detail row; empty when
    ''' there is none.
    ''' </summary>
    Public Function Data_GetVal(ByVal Row As Long, ByVal Name As String) As String
        Dim list As List(Of KeyValuePair(Of String, String)) = m_Data
        If Row > 0 AndAlso Not m_Detail.TryGetValue(Row, list) Then Return String.Empty
        For Each kv As KeyValuePair(Of String, String) In list
            If String.Equals(kv.Key, Name, StringComparison.OrdinalIgnoreCase) Then Return kv.Value
        Next
        Return String.Empty
    End Function

    Public Sub Detail_Add(ByVal Row As Long, ByVal Name As String, ByVal Value As Object)
        If Not m_Detail.ContainsKey(Row) Then m_Detail(Row) = New List(Of KeyValuePair(Of String, String))
        m_Detail(Row).Add(New KeyValuePair(Of String, String)(Name, If(Value Is Nothing, String.Empty, Value.ToString)))
    End Sub

    Public Sub Detail_Replace(ByVal Row As Long, ByVal Name As String, ByVal Value As Object)
        If m_Detail.ContainsKey(Row) Then
            Dim list As List(Of KeyValuePair(Of String, String)) = m_Detail(Row)
            For i As Integer = 0 To list.Count - 1
                If String.Equals(list(i).Key, Name, StringComparison.OrdinalIgnoreCase) Then
                    list(i) = New KeyValuePair(Of String, String)(list(i).Key, If(Value Is Nothing, String.Empty, Value.ToString))
                    Return
                End If
            Next
        End If
        Detail_Add(Row, Name, Value)
    End Sub

    Public Function Detail_GetRowCount() As Long
        Return m_Detail.Count
    End Function

    ''' <summary>
    ''' The first value added under Name, ignoring case.
    ''' </summary>
    Private Function TryGetData(ByVal Name As String, ByRef Value As String) As Boolean
        For Each kv As KeyValuePair(Of String, String) In m_Data
            If String.Equals(kv.Key, Name, StringComparison.OrdinalIgnoreCase) Then
                Value = kv.Value
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub MergePdfForm()
        Dim form As New Aspose.Pdf.Facades.Form(EFormName)
        For Each name As String In form.FieldNames
            Dim value As String = Nothing
            If TryGetData(name, value) AndAlso form.FillField(name, value) Then RaiseEvent MergeProgress("Merged", name, value)
        Next
        form.Save(OutputFile)
    End Sub

    ''' <summary>
    ''' Fills the legacy form fields; a check box is checked by 1 or True.
    ''' </summary>
    Private Sub MergeWordForm()
        Dim doc As New Aspose.Words.Document(EFormName)
        For Each formField As Aspose.Words.Fields.FormField In doc.Range.FormFields
            Dim value As String = Nothing
            Dim shown As String = formField.Result
            If Not TryGetData(formField.Name, value) AndAlso
                Not (shown.Length > 4 AndAlso shown.StartsWith("$$") AndAlso shown.EndsWith("$$") AndAlso TryGetData(shown.Substring(2, shown.Length - 4), value)) Then Continue For
            If formField.Type = Aspose.Words.Fields.FieldType.FieldFormCheckBox Then
                formField.Checked = value = "1" OrElse value.ToUpper = "TRUE"
            Else
                formField.Result = value
            End If
            RaiseEvent MergeProgress("Merged", formField.Name, value)
        Next
        doc.Save(OutputFile)
    End Sub

    Public Function MergeForm() As Boolean
        Try
            Dim isFile As Boolean = EFormName.Length < 260 AndAlso System.IO.File.Exists(EFormName)
            Dim isText As Boolean = Not isFile OrElse New String() {"HTM", "HTML", "TXT", "XML", "RTF", "CSV"}.Contains(Extension.ToUpper)
            If isFile AndAlso Extension.ToUpper = "PDF" Then
                MergePdfForm()
                Return True
            End If
            If isFile AndAlso New String() {"DOC", "DOCX", "DOT", "DOTX", "DOCM", "DOTM"}.Contains(Extension.ToUpper) Then
                MergeWordForm()
                Return True
            End If
            If isFile AndAlso Not isText Then
                System.IO.File.Copy(EFormName, OutputFile, True)
                RaiseEvent Status("Form copied without merge (" & Extension & ")")
                Return True
            End If
            Dim text As String = If(isFile, System.IO.File.ReadAllText(EFormName), EFormName)
            For Each kv As KeyValuePair(Of String, String) In m_Data
                Dim tag As String = "$$" & kv.Key & "$$"
                If text.IndexOf(tag, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    text = System.Text.RegularExpressions.Regex.Replace(text, System.Text.RegularExpressions.Regex.Escape(tag), kv.Value.Replace("$", "$$"), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    RaiseEvent MergeProgress("Merged", kv.Key, kv.Value)
                End If
            Next
            If isFile Then
                System.IO.File.WriteAllText(OutputFile, text)
            Else
                OutputFile = text
            End If
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

End Class
