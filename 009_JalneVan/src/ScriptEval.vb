Imports System.Reflection
Public Class ScriptEval


    ''' <summary>
    ''' Script control created on the first Scripting_Evaluate call and reused by later calls on the
    ''' same instance.
    ''' </summary>
    Dim msScript As Object = Nothing

    Friend Sub Scripting_AddGlobalFunctions(ByVal RawData As String, ByVal msScript As Object)
        If (msScript Is Nothing) Then Return

        Dim FunctionString As String = RawData
        ' The raw text is URL-decoded before it is added, so callers pass encoded script; text
        ' that is blank after decoding adds nothing.
        FunctionString = Web.HttpUtility.UrlDecode(FunctionString)
        If FunctionString.Trim <> "" Then
            msScript.AddCode(FunctionString)
        End If
    End Sub

    Public Function Scripting_GenerateFunction(ByVal ScriptString As String, ByVal FetchValue As String) As String
        Dim result As String


        Try
            ' Every occurrence of VALUE, matched ignoring case, is replaced by FetchValue as a
            ' VBScript string literal with embedded quotes doubled. For script Left(Value,2) and
            ' value ab"c this gives Left("ab""c",2).
            Dim tempString = Replace(ScriptString.Trim, "Value".ToUpper, """" & FetchValue.Replace("""", """""") & """", 1, -1, CompareMethod.Text)

            ' The expression becomes the body of a ReadValue function, which Scripting_Eval later
            ' calls by that name.
            result = " Function ReadValue() " &
             " ReadValue= " & tempString &
             "    End Function"
        Catch ex As Exception
            ' Any failure yields an empty string instead of a function.
            result = String.Empty
        End Try

        Return result
    End Function

    Public Function Scripting_Evaluate(ByVal RepString As String, ByVal Dictionary As Hashtable) As String
        If msScript Is Nothing Then
            Try
                ' The control is created through late-bound COM; a failure here surfaces as a
                ' generic exception without the inner cause.
                msScript = CreateObject("MSScriptControl.ScriptControl")
                msScript.Language = "VBScript"
                msScript.Timeout = 30000000
                msScript.AllowUI = False
            Catch x As Exception
                Throw New Exception("Error Instancing Script Control")
            End Try
        End If

        Dim newString As String = String.Empty

        ' The caller's table is emptied and then holds only the GlobalFunctions entry, so the
        ' lookups below see that key alone.
        Dictionary.Clear()

        Dictionary.Add("GlobalFunctions", RepString)

        If Not Dictionary("GlobalFunctions") Is Nothing AndAlso Dictionary("GlobalFunctions").ToString.Length > 0 Then
            ' The whole input string is added to the script control as code before any
            ' substitution.
            Me.Scripting_AddGlobalFunctions(Dictionary("GlobalFunctions"), msScript)
        End If

        Dim ReturnValue As String = ""
        Dim KeyPos As Integer = -1
        Dim KeyStop As Integer = -1
        Dim Key As String

        ' Tokens are resolved from the last '[' backwards, and each pass replaces every occurrence
        ' of that [Key] text; for "a[x]b[y]" the [y] token is handled first. The loop ends when no
        ' '[' remains or the last one has no ']' after it.
        KeyPos = RepString.LastIndexOf("[")
        If KeyPos >= 0 Then
            KeyStop = RepString.IndexOf("]", KeyPos)
        End If

        Do While KeyPos >= 0 And KeyStop > KeyPos
            Key = RepString.Substring(KeyPos + 1, KeyStop - (KeyPos + 1))
            Try
                ReturnValue = Dictionary(Key)
            Catch ex As Exception
                Throw New Exception(String.Format("Scripting: Could not find '{0}' on the Dictionary", Key))
            End Try
            RepString = Replace(RepString, "[" & Key & "]", ReturnValue)
            KeyPos = RepString.LastIndexOf("[")
            If KeyPos >= 0 Then
                KeyStop = RepString.IndexOf("]", KeyPos)
            End If
        Loop


        ' Curly tokens take the form {Name.Property} with exactly one dot. The object comes from
        ' the table and the replacement text from Scripting_GetProperty.
        KeyPos = RepString.LastIndexOf("{")
        If KeyPos >= 0 Then
            KeyStop = RepString.IndexOf("}", KeyPos)
        End If
        Do While KeyPos >= 0 And KeyStop > KeyPos
            Key = RepString.Substring(KeyPos + 1, KeyStop - (KeyPos + 1))
            Dim keyObj As Object = Nothing
            Dim keyField As String = ""

            Try
                Dim kParts() As String = Key.Split("."c)

                If (kParts.Length <> 2) Then
                    Throw New Exception("Scripting: Dynamic Property not in correct form -- " & Key)
                End If

                keyObj = Dictionary(kParts(0))
                keyField = kParts(1)
                ReturnValue = Scripting_GetProperty(keyObj, keyField)
            Catch ex As Exception
                Throw
            End Try

            RepString = Replace(RepString, "{" & Key & "}", ReturnValue)
            KeyPos = RepString.LastIndexOf("{")
            If KeyPos >= 0 Then
                KeyStop = RepString.IndexOf("}", KeyPos)
            End If
        Loop

        Try
            ' Evaluation calls the ReadValue function already in the control; the substituted
            ' string is returned only when that call yields an empty result.
            ReturnValue = Scripting_Eval(RepString, msScript)
        Catch ex As Exception
            ' Rethrows with the message only, dropping the original exception type and stack.
            Throw New Exception(ex.Message)
        End Try

        Return (ReturnValue)
    End Function

    Private Function Scripting_Eval(ByVal ReplaceString As String, ByVal msScript As Object) As String

        If msScript IsNot Nothing Then
            Dim newString As String = ""
            Try
                newString = msScript.Eval("ReadValue()")
            Catch ex As Exception
                Throw New Exception("Problem Evaluating Script : " + ReplaceString + vbCrLf + ex.Message)
            End Try
            ' An empty result falls back to the input string.
            If (String.IsNullOrEmpty(newString)) Then
                Return ReplaceString
            Else
                Return newString
            End If
        Else
            ' Without a control there is nothing to evaluate, so the result is empty.
            Return ""
        End If
    End Function

    Private Function Scripting_GetProperty(ByVal Obj As Object, ByVal PropertyName As String) As String
        ' Names like Field3 take this branch and call the late-bound Field member with index 3.
        ' Fields3 does not, because removing FIELD leaves S3, which is not numeric.
        If (PropertyName.ToUpper().IndexOf("FIELD") >= 0) AndAlso (IsNumeric(PropertyName.ToUpper().Replace("FIELD", ""))) Then

            Dim sTemp As String = PropertyName.ToUpper().Replace("FIELD(", "").Replace("FIELD", "")
            sTemp = CLng(sTemp.ToUpper().Replace(")", ""))
            Dim index As Integer = CLng(sTemp)

            Return Obj.Field(index).ToString()

        ElseIf (PropertyName.ToUpper().IndexOf("FIELDS") >= 0) AndAlso (IsNumeric(PropertyName.ToUpper().Replace("FIELDS", ""))) Then

            Dim sTemp As String = PropertyName.ToUpper().Replace("FIELDS(", "")
            sTemp = CLng(sTemp.ToUpper().Replace(")", ""))
            Dim index As Integer = CLng(sTemp)

            ' This form requires the object to be a Project and reads its Fields member.
            Dim ecmProject As Project = CType(Obj, Project)

            Return ecmProject.Fields(index).ToString()

        Else
            ' Otherwise the first public property whose name matches, ignoring case, is read and
            ' converted to text; an unknown name yields an empty string.
            Dim props As PropertyInfo() = Obj.GetType().GetProperties()
            For Each prop As PropertyInfo In props
                If (prop.Name.ToUpper = PropertyName.ToUpper) Then
                    Return Convert.ToString(prop.GetValue(Obj, Nothing))
                End If
            Next
            Return ""
        End If
    End Function


End Class
