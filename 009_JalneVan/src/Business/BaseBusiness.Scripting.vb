Imports System.Reflection
Imports JalneVan.Data
Imports System.Collections.Generic
Imports System.Collections
Imports System.Collections.ObjectModel
Imports System.IO
Imports JalneVan.Utility
Imports HtmlAgilityPack
Imports System.Security.Cryptography

Imports Xceed.Words.NET
Imports System.Text
Imports System.Drawing.Imaging
Imports JalneVan.PDF
Imports Aspose.Words
Imports Aspose.Words.Fields
Imports System.Text.RegularExpressions

Imports Microsoft
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.ServiceModel.Description
Imports System.Security.Principal
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces

Namespace Business
Partial Public MustInherit Class BaseBusiness
	Implements ILog, IDisposable

#Region "PrivateVariables"
#End Region

#Region "Public Variables"
#End Region

#Region "Settings"
#End Region

#Region "Scripting"

    ''' <summary>
    ''' Custom function to evaluate custom object properties for dynamic field object replacement.
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <param name="PropertyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Scripting_GetProperty(ByVal Obj As Object, ByVal PropertyName As String) As String

        'Check for Document Fields Fields(1 - based)
        If PropertyName.ToUpper.IndexOf("FIELD") >= 0 AndAlso IsNumeric(PropertyName.ToUpper.Replace("FIELD", String.Empty)) Then
            ' The token is upper-cased and both "FIELD(" and "FIELD" are stripped, so "Field3"
            ' becomes "3". A name like "Fields3" never reaches this branch, because removing
            ' "FIELD" from "FIELDS3" leaves "S3", which is not numeric, so it falls through to the
            ' FIELDS test below.
            Dim sField As String = PropertyName.ToUpper.Replace("FIELD(", String.Empty).Replace("FIELD", String.Empty)
            ' Any closing parenthesis is removed and the digits are round-tripped through CLng, so
            ' "03" becomes "3"; text that still is not a whole number throws here.
            sField = CStr(CLng(sField.ToUpper.Replace(")", String.Empty)))
            Dim iField As Integer = CLng(sField)
            ' The Field member is bound late at run time, so the object passed in must expose a
            ' Field member that accepts an integer index; otherwise the call fails and the caller
            ' wraps the error.
            Return Obj.Field(iField).ToString
        ElseIf PropertyName.ToUpper.IndexOf("FIELDS") >= 0 AndAlso IsNumeric(PropertyName.ToUpper.Replace("FIELDS", String.Empty)) Then
            ' This mirrors the FIELD branch for the plural form: "Fields2" is upper-cased to
            ' "FIELDS2" and reduced to "2".
            Dim sField As String = PropertyName.ToUpper.Replace("FIELDS(", String.Empty).Replace("FIELDS", String.Empty)
            sField = CStr(CLng(sField.ToUpper.Replace(")", String.Empty)))
            Dim iField As Integer = CLng(sField)

            ' The plural form is only served by projects; any other object type raises an
            ' InvalidCastException here.
            Dim pro As Project = CType(Obj, Project)

            Return pro.Fields(iField).ToString()
        Else
            'Determine if the property exists
            For Each pInfo As PropertyInfo In Obj.GetType.GetProperties()
                ' Public properties are matched case-insensitively, and the first property whose
                ' name matches wins, so "projectid" finds ProjectID.
                If pInfo.Name.ToUpper = PropertyName.ToUpper Then
                    ' Convert.ToString turns a Nothing property value into an empty string rather
                    ' than failing.
                    Return Convert.ToString(pInfo.GetValue(Obj, Nothing))
                End If
            Next

            'Check for Extended Properties
            If TypeOf Obj Is Base Then
                ' Only objects deriving from Base get the fallback lookups below; for any other
                ' object an unmatched name ends at the empty-string return.
                Dim b As Base = CType(Obj, Base)

                'Check for Extended Properties on the object
                Dim app As New ExtendedPropertyCollection

                ' The extended-property query is narrowed to this key on this specific object,
                ' identified by both its ID and its object type.
                app.Filter.PropertyKey = PropertyName
                app.Filter.ObjectID = b.ID
                app.Filter.ObjectType = b.ObjectType

                ' GetCollection loads the rows matching the filter into the collection that the
                ' loop below reads.
                GetCollection(app)

                For Each p As ExtendedProperty In app
                    ' The key is compared again case-insensitively, so only an entry whose key
                    ' equals the requested name is returned, whatever the filter matched.
                    If p.PropertyKey.ToUpper = PropertyName.ToUpper Then
                        Return p.PropertyValue
                    End If
                Next

                'Check for Eform Fields on the object
                If TypeOf b Is Document Then
                    ' Extended properties are searched first, so an extended property and an eform
                    ' field with the same name resolve to the extended property.
                    Dim doc As Document = CType(b, Document)
                    Dim ed As New EformDataCollection
                    ' Eform data is filtered to this document and to the requested field name
                    ' before the case-insensitive match below.
                    ed.Filter.DocumentID = doc.DocumentID

                    'Check to see if it is an Eform Field property
                    ed.Filter.FieldName = PropertyName

                    ' The collection is filled with the eform rows matching both filters.
                    GetCollection(ed)

                    ' The first eform field whose name matches case-insensitively supplies the
                    ' value.
                    For Each eform As EformData In ed
                        If eform.FieldName.ToUpper = PropertyName.ToUpper Then
                            Return eform.FieldValue
                        End If
                    Next

                ElseIf TypeOf b Is File Then

                    'Get ExtraData
                    Dim rf As File = DirectCast(b, File)

                    ' Extra data is filtered only by file, so the loop scans every variable stored
                    ' for the file and compares names itself.
                    Dim ed As New ExtraDataCollection
                    ed.Filter.FileID = rf.FileID
                    ' The collection is filled with the file's extra data rows.
                    GetCollection(ed)

                    ' The first variable whose name matches case-insensitively supplies the value.
                    For Each eData As ExtraData In ed
                        If eData.Variable.ToUpper() = PropertyName.ToUpper() Then
                            ' The stored value is returned as is.
                            Return eData.Value
                        End If
                    Next

                End If
            End If

            ' Nothing matched, so an unknown property in a {Object.Property} token is replaced
            ' with empty text instead of raising an error.
            Return String.Empty
        End If


    End Function

    ''' <summary>s
    ''' Interfaces the Scripting_Evaluate Function with the proper ScriptType sent.
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Function Scripting_Evaluate(ByVal ReplString As String, ByVal Dictionary As Hashtable) As String
        ' This overload always evaluates as VBScript and passes no routing context, so it cannot
        ' drive the PowerShell path, which rejects a missing context.
        Return Scripting_Evaluate(ReplString, Dictionary, FBEnumerations.RoutingRule_ScriptType.VBScript, Nothing)
    End Function


    ''' <summary>
    ''' Scripting Language used in Rules and WF Plugins
    ''' </summary>
    ''' <param name="ReplString">String to be evaluated by the scripting language</param>
    ''' <param name="Dictionary">object, SCRIPT_DICTIONARY FILE|folder|GROUP|PROJECT|USER</param>
    ''' <returns>String  (vbScript return value or string returned by tokens)</returns>
    ''' <remarks>Supports most types of string manipulation; for instance [File.ProjectID] will return the ProjectID of the current file.</remarks>
    Public Function Scripting_Evaluate(ByVal ReplString As String, ByVal Dictionary As Hashtable, ByVal ScriptType As FBEnumerations.RoutingRule_ScriptType, ByVal Context As RoutingRuleContext) As String

        ' Both VBScript branches run the same two substitution passes before evaluating: first
        ' [Key] tokens are replaced with dictionary values, then {Key.Property} tokens with object
        ' properties, and only then is the resulting text handed to the script engine.
        If ScriptType = FBEnumerations.RoutingRule_ScriptType.VBScript Then
            ' The issue was that the scriptcontrol ref should not be used on x64.
            If IntPtr.Size = 8 Then
                'Setup VBScript Processor for 64bit apps
                Dim vbsProcessor As Script64.ScriptEngine

                ' On 64-bit processes a new engine is created on every call, so global functions
                ' are parsed again each time and no script state carries over between calls.
                vbsProcessor = New Script64.ScriptEngine("vbscript")
                ' A missing "GlobalFunctions" key yields Nothing from the Hashtable, and the
                ' Length check is late-bound, so the stored value must be a string.
                If Dictionary("GlobalFunctions") IsNot Nothing Then
                    If Dictionary("GlobalFunctions").Length > 0 Then
                        vbsProcessor.Parse(CStr(Dictionary("GlobalFunctions")))
                    End If
                End If

                'Changing Dictionary items to object properties
                Dim sFound As String
                ' This holds the parts of a {Object.Property} token after splitting on the dot.
                Dim sCritParms() As String
                ' This holds the value of the current substitution and finally the evaluation
                ' result.
                Dim sResult As String = String.Empty
                Dim ordStart As Integer = -1
                Dim ordEnd As Integer = -1

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' * Stage 1: Dictionary items
                ' *****************************************************
                ' ----------------------------------------------------------------------
                ordStart = ReplString.LastIndexOf("[")
                ' The closing bracket is searched only after the last opening one. For "[A] x ["
                ' the last "[" has no "]" after it, so ordEnd stays -1, the loop never runs, and
                ' "[A]" is left as literal text.
                If ordStart >= 0 Then ordEnd = ReplString.IndexOf("]", ordStart)
                ' Tokens are processed from right to left. For "[A][B]" the "[B]" token at index 3
                ' is replaced before "[A]".
                Do While (ordStart >= 0 And ordEnd > ordStart)
                    ' This is the text strictly between the brackets, used as the dictionary key;
                    ' "[Title]" gives "Title".
                    sFound = ReplString.Substring(ordStart + 1, ordEnd - (ordStart + 1))

                    Try
                        ' The lookup uses the Hashtable's own key comparison, and any missing key
                        ' is reported as an FBException that names the key.
                        If Not Dictionary.ContainsKey(sFound) Then Throw New KeyNotFoundException(sFound)
                        ' The value is converted to a string implicitly; any failure here is also
                        ' reported as the key not being found.
                        sResult = Dictionary(sFound)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(String.Format("Scripting: Could not find '{0}' on the Dictionary", sFound)), Me)
                    End Try

                    ' Values are inserted as raw text, so a value meant as a VBScript string must
                    ' already carry its own quotes. For example, Title = "Hello" turns
                    ' "Len([Title])" into "Len(Hello)". Replace swaps every occurrence of the
                    ' token at once.
                    ReplString = Replace(ReplString, "[" & sFound & "]", sResult)
                    ' The text is rescanned after each replacement, so brackets introduced by a
                    ' substituted value are processed as tokens too.
                    ordStart = ReplString.LastIndexOf("[")
                    ' When no "[" remains, ordStart is -1 and the loop condition ends the pass
                    ' regardless of ordEnd.
                    If ordStart >= 0 Then ordEnd = ReplString.IndexOf("]", ordStart)
                Loop

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' * Stage 2: Object Properties
                ' *****************************************************
                ' ----------------------------------------------------------------------
                ordStart = ReplString.LastIndexOf("{")
                ' The closing brace is paired with the last opening brace, following the same
                ' right-to-left rule as the bracket pass.
                If ordStart >= 0 Then ordEnd = ReplString.IndexOf("}", ordStart)
                ' This pass runs only after every bracket token is gone, so a dictionary value can
                ' itself produce a {Object.Property} token.
                Do While (ordStart >= 0 And ordEnd > ordStart)
                    ' This is the text between the braces, for example "File.ProjectID".
                    sFound = ReplString.Substring(ordStart + 1, ordEnd - (ordStart + 1))
                    Dim oControl As Object = Nothing
                    Dim pname As String = String.Empty

                    Try

                        ' The token must split into exactly two parts: "File.ProjectID" gives
                        ' "File" and "ProjectID", while "A.B.C" or "File" alone is rejected.
                        sCritParms = sFound.Split(New Char() {"."c})
                        If sCritParms.Length <> 2 Then
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Scripting: Dynamic Property not in correct form -- " + sFound), Me)
                        End If
                        ' The first part names a dictionary entry holding an object; a missing key
                        ' yields Nothing, and the property lookup then fails and is rethrown
                        ' below.
                        oControl = Dictionary.Item(sCritParms(0))
                        pname = sCritParms(1)

                        ' The second part is resolved against that object through properties,
                        ' fields, extended properties, eform fields or extra data.
                        sResult = Scripting_GetProperty(oControl, pname)

                    Catch ex As Exception
                        ' Every failure in this block, including the format error raised above, is
                        ' wrapped in a new FBException.
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                    End Try

                    ' Each occurrence of the token is replaced with the resolved text, which is
                    ' empty when no property matched.
                    ReplString = Replace(ReplString, "{" & sFound & "}", sResult)
                    ordStart = ReplString.LastIndexOf("{")
                    If ordStart >= 0 Then ordEnd = ReplString.IndexOf("}", ordStart)
                Loop

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' *Parse and evaluate the string
                ' *****************************************************
                ' ----------------------------------------------------------------------
                Try
                    ' The fully substituted text is evaluated, and the value it produces becomes
                    ' the method's result.
                    sResult = vbsProcessor.Eval(ReplString)
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try

                ' The evaluation result is returned to the caller.
                Return sResult
            Else
                'Setup VBScript Processor for 32bit apps
                Dim sResult As String
                ' These mirror the 64-bit locals, used here with a shared COM script control
                ' instead of a per-call engine.
                Dim ordStart As Integer
                Dim ordEnd As Integer
                Dim sFound As String

                ' msScript is an instance field created lazily on first use and reused by later
                ' calls, so script state can persist between evaluations on the same object.
                If msScript Is Nothing Then
                    Try
                        ' This needs the ScriptControl COM component registered on the machine; a
                        ' failure to create it surfaces as an FBException.
                        msScript = CreateObject("MSScriptControl.ScriptControl")
                        msScript.Language = "VBScript"
                        ' Timeout is in milliseconds, so 30000000 allows about 30000 seconds,
                        ' roughly eight hours, per run.
                        msScript.Timeout = 30000000
                        ' Scripts cannot display interface elements such as message boxes, which
                        ' matters in an unattended process.
                        msScript.AllowUI = False
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                    End Try
                End If

                ' As in the 64-bit branch, global functions are taken only from a non-empty string
                ' entry.
                If Dictionary("GlobalFunctions") IsNot Nothing Then
                    If Dictionary("GlobalFunctions").Length > 0 Then
                        ' Global functions are added to the shared control on every call, not just
                        ' when it is created.
                        Scripting_AddGlobalFunctions(CStr(Dictionary("GlobalFunctions")), msScript)
                    End If
                End If

                ' Substitution state is reset before the bracket pass.
                sResult = String.Empty
                ordStart = -1
                ordEnd = -1

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' * Stage 1: Dictionary items
                ' *****************************************************
                ' ----------------------------------------------------------------------
                ordStart = ReplString.LastIndexOf("[")
                ' The bracket pass that follows behaves exactly like the 64-bit one: last "["
                ' first, with its "]" searched after it.
                If ordStart >= 0 Then ordEnd = ReplString.IndexOf("]", ordStart)
                ' The loop continues while an opening bracket has a closing bracket after it.
                Do While (ordStart >= 0 And ordEnd > ordStart)
                    ' This is the key between the brackets.
                    sFound = ReplString.Substring(ordStart + 1, ordEnd - (ordStart + 1))

                    Try
                        ' A missing key is reported by name, as in the 64-bit branch.
                        If Not Dictionary.ContainsKey(sFound) Then Throw New KeyNotFoundException(sFound)
                        ' The value is converted implicitly to text for insertion.
                        sResult = Dictionary(sFound)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception(String.Format("Scripting: Could not find '{0}' on the Dictionary", sFound)), Me)
                    End Try

                    ' Every occurrence of the token is replaced with the value.
                    ReplString = Replace(ReplString, "[" & sFound & "]", sResult)
                    ' The remaining text is rescanned from the right.
                    ordStart = ReplString.LastIndexOf("[")
                    ' The next closing bracket is paired with the new last opening bracket.
                    If ordStart >= 0 Then ordEnd = ReplString.IndexOf("]", ordStart)
                Loop

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' * Stage 2: Object Properties
                ' *****************************************************
                ' ----------------------------------------------------------------------
                ordStart = ReplString.LastIndexOf("{")
                ' The brace pass begins once all bracket tokens have been substituted.
                If ordStart >= 0 Then ordEnd = ReplString.IndexOf("}", ordStart)
                ' The loop continues while an opening brace has a closing brace after it.
                Do While (ordStart >= 0 And ordEnd > ordStart)
                    ' This is the Object.Property text inside the braces.
                    sFound = ReplString.Substring(ordStart + 1, ordEnd - (ordStart + 1))
                    Dim oControl As Object = Nothing
                    Dim pname As String = String.Empty

                    Try
                        ' Exactly one dot is required, separating the dictionary key from the
                        ' property name.
                        Dim sCritParms() As String = sFound.Split(New Char() {"."c})
                        If sCritParms.Length <> 2 Then
                            ' A token with no dot or with more than one dot is rejected.
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Scripting: Dynamic Property not in correct form -- " + sFound), Me)
                        End If
                        ' This gets the object stored under the key.
                        oControl = Dictionary.Item(sCritParms(0))
                        ' This gets the property name to resolve against that object.
                        pname = sCritParms(1)

                        ' This resolves the property as in the 64-bit branch.
                        sResult = Scripting_GetProperty(oControl, pname)

                    Catch ex As Exception
                        ' Any failure is wrapped in an FBException.
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                    End Try

                    ' Every occurrence of the token is replaced with the resolved text.
                    ReplString = Replace(ReplString, "{" & sFound & "}", sResult)
                    ' The remaining text is rescanned for opening braces.
                    ordStart = ReplString.LastIndexOf("{")
                    ' The next closing brace is paired with the new last opening brace.
                    If ordStart >= 0 Then ordEnd = ReplString.IndexOf("}", ordStart)
                Loop

                ' ----------------------------------------------------------------------
                ' *****************************************************
                ' *Parse and evaluate the string
                ' *****************************************************
                ' ----------------------------------------------------------------------
                Try
                    ' The shared control evaluates the substituted text.
                    sResult = Scripting_Eval(ReplString, msScript)
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
                End Try

                ' The evaluation result is returned.
                Return sResult
            End If
        ElseIf ScriptType = FBEnumerations.RoutingRule_ScriptType.PowerShell Then

            ' When AD is enabled, the script runs under the process identity: impersonating a zero
            ' token reverts any current impersonation until the Using block disposes the context.
            If IsADEnabled() Then
                ' Leaving the block restores whatever identity was in effect before.
                Using (WindowsIdentity.Impersonate(IntPtr.Zero))
                    'Setup PowerShell Processor
                    Return EvaluatePowershellScript(Context, Dictionary, ReplString)
                End Using
            Else
                'Setup PowerShell Processor
                Return EvaluatePowershellScript(Context, Dictionary, ReplString)
            End If
        Else
            ' Script types other than VBScript and PowerShell produce empty text.
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Replaces characters enclosed by a starting and ending limiter in an input string with a dummy character x.
    ''' It will not replace new line and \t special characters so it retains the PowerShell script formatting and indentation.
    ''' </summary>
    ''' <param name="inputString">The input string to be transformed.</param>
    ''' <param name="startLimiter">The starting limiter for stating the areas for replacement.</param>
    ''' <param name="endLimiter">The ending limiter for stating the areas for replacement.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReplaceCharsWithDummyChar(ByVal inputString As String, ByVal startLimiter As String, ByVal endLimiter As String) As String
        ' Only the first character of each limiter is escaped, which is enough for the limiters
        ' used here ("\"", "<#" and "#" with a line feed). The lazy quantifier takes the shortest
        ' span, so in "a" b "c" the two quoted strings match separately.
        Dim regex As New Regex(String.Format("\{0}(.|" & vbLf & ")*?\{1}", startLimiter, endLimiter))
        ' All matches are found on the original text before any masking begins.
        Dim matchCollection As MatchCollection = regex.Matches(inputString)

        ' Input without any delimited span is returned unchanged.
        If matchCollection.Count > 0 Then
            For Each thisMatch As Match In matchCollection
                ' The builder starts from a copy of the matched span, delimiters included.
                Dim htmlStrBuilder As New System.Text.StringBuilder(inputString.Substring(thisMatch.Index, thisMatch.Length))

                ' Each character except line feed and tab becomes "x", so "\"a b\"" becomes
                ' "xxxxx". Length and line breaks are preserved, which keeps match positions from
                ' a later scan aligned with the original script.
                For i As Integer = 0 To htmlStrBuilder.Length - 1
                    If htmlStrBuilder(i) <> Chr(10) AndAlso htmlStrBuilder(i) <> Chr(9) Then
                        htmlStrBuilder(i) = "x"c
                    End If
                Next

                ' String.Replace swaps every copy of the span, so identical spans are masked
                ' together; because lengths never change, the indexes of later matches stay valid.
                inputString = inputString.Replace(thisMatch.Value, htmlStrBuilder.ToString())
            Next
        End If

        ' The masked text is used only for checks and is never executed.
        Return inputString
    End Function

    ''' <summary>
    ''' Uses PowerShell to evaluate a given PowerShell script in the JalneVan runspace
    ''' </summary>
    ''' <param name="Context">Routing Rule Context.</param>
    ''' <param name="Dictionary">JalneVan dictionary to be passed in as.</param>
    ''' <param name="ReplString">Script to be evaluated using PowerShell in the JalneVan runspace.</param>
    ''' <returns>PowerShell Evaluated String</returns>
    ''' <remarks></remarks>
    Public Function EvaluatePowershellScript(Context As RoutingRuleContext, Dictionary As Hashtable, ReplString As String) As String

        ' Both arguments are required; the script runs with Context as a runspace variable and
        ' reads its global functions from the dictionary.
        If Context Is Nothing Or Dictionary Is Nothing Then Throw New System.ArgumentNullException("An exception has occurred.")

        ' This stays empty when the script produces no output.
        Dim sResult As String = String.Empty

        ' psRunSpace is an instance field opened once and reused for every later script on this
        ' object.
        If psRunSpace Is Nothing Then
            Try
                'Initialize the runspace
                Dim initialSessionState As InitialSessionState = InitialSessionState.CreateDefault()
                ' The runspace gets an authorization manager under its own shell id instead of the
                ' default one.
                initialSessionState.AuthorizationManager = New System.Management.Automation.AuthorizationManager("JalneVanPS")

                ' The runspace is created from the configured session state.
                psRunSpace = RunspaceFactory.CreateRunspace(initialSessionState)
                ' The runspace is opened before any command runs.
                psRunSpace.Open()

                Dim invokeCMD As PowerShell = Nothing
                ' The LimitCommands resource runs once, right after the runspace opens, so it
                ' shapes every later script in this runspace.
                invokeCMD = CreatePipeline(My.Resources.LimitCommands)
                ' This runs the initialization script.
                invokeCMD.Invoke()
            Catch ex As System.ApplicationException
                ' Only ApplicationException is translated here; other failures propagate as they
                ' are.
                Throw New Exception("Error initializing Powershell engine: " & ex.ToString)
            End Try
        End If

        'Declare a given variable in the PS Runspace.
        psRunSpace.SessionStateProxy.SetVariable("Context", Context)

        ' This is assigned only after the checks below pass, and the Finally block disposes it.
        Dim invokePS As PowerShell = Nothing

        ' A PSGlobalFunctions entry that is missing is set to a single space, so the concatenation
        ' below always has a value and the caller's dictionary is changed as a result.
        Try
            'Set up Dictionary values to the PowerShell object

            'Check if we have PowerShell global functions
            If Dictionary.Item("PSGlobalFunctions") Is Nothing Then
                'Dictionary object cannot be null, so we will passing in a space into the dictionary object.
                Dictionary.Item("PSGlobalFunctions") = " "
            End If

            ' The global functions are prepended to the user script for both checking and
            ' execution.
            Dim psGlobalScript As String = CStr(Dictionary.Item("PSGlobalFunctions"))

            ' The content checks below run only in cloud mode; otherwise the combined script goes
            ' straight to the pipeline.
            If IsCloud() Then
                ' The checks inspect exactly the text that is later executed: global functions, a
                ' line break, then the script.
                Dim psCheckScript As String = psGlobalScript & Environment.NewLine & ReplString

                'Check for New-Object call
                If psCheckScript.ToUpper().Contains("NEW-OBJECT") Then
                    ' The scan starts at the first NEW-OBJECT, compared on upper-cased text.
                    Dim idx As Integer = psCheckScript.ToUpper().IndexOf("NEW-OBJECT")
                    ' This becomes false at the first disallowed object creation and ends the
                    ' scan.
                    Dim maybeGood As Boolean = True

                    ' Every occurrence is visited until one is rejected.
                    While idx >= 0 And maybeGood
                        ' This is the text from this occurrence onward, used for prefix tests.
                        Dim subExpr As String = psCheckScript.Substring(idx)

                        ' WebClient is the only System.Net type allowed: "New-Object
                        ' System.Net.WebClient" passes, while "New-Object
                        ' System.Net.Sockets.TcpClient" or "New-Object System.IO.StreamReader" is
                        ' rejected.
                        If (subExpr.ToUpper().StartsWith("NEW-OBJECT SYSTEM.NET") And Not subExpr.ToUpper().StartsWith("NEW-OBJECT SYSTEM.NET.WEBCLIENT")) Or subExpr.ToUpper().StartsWith("NEW-OBJECT SYSTEM.IO") Then
                            maybeGood = False
                        End If

                        ' The search resumes one character past the current hit, so overlapping
                        ' text is not skipped.
                        idx = psCheckScript.ToUpper().IndexOf("NEW-OBJECT", idx + 1)
                    End While

                    ' The whole script is rejected before any part of it runs.
                    If Not maybeGood Then
                        Throw New System.Exception("Illegal PowerShell sequence detected.  PowerShell WF Plugin will not continue due to security concerns.")
                    End If
                End If

                'Add in here the disallowed commands to loop through the full script and throw an exception when these commands are used.
                Dim sGlobal As String = psCheckScript

                ' Mask quoted strings
                sGlobal = ReplaceCharsWithDummyChar(sGlobal, """", """")

                ' Remove <# ... #> blocks
                sGlobal = ReplaceCharsWithDummyChar(sGlobal, "<#", "#>")

                'Remove # comments
                sGlobal = ReplaceCharsWithDummyChar(sGlobal, "#", vbLf)


                ' The command list comes from a resource, with one command name per line.
                Dim disallowedCommandsTxt As String = My.Resources.Disallowed_PowerShell_Commands
                ' Blank lines are dropped so they cannot become empty alternatives.
                Dim disallowedCommandsLst As List(Of String) = disallowedCommandsTxt.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).ToList()
                ' Each name is escaped, upper-cased and wrapped in word boundaries, so a
                ' hypothetical entry "Get-Foo" becomes "\bGET-FOO\b" and does not match inside
                ' "Get-FooBar".
                Dim disallowedCmdsRgx As List(Of String) = disallowedCommandsLst.Select(Function(w) "\b" & Regex.Escape(w).ToUpper() & "\b").ToList()
                ' The patterns are joined as "(A)|(B)|…" into a single regular expression.
                Dim disallowedCmdsMrgRgx As Regex = New Regex("(" & String.Join(")|(", disallowedCmdsRgx) & ")")
                ' Matching runs on masked text, where quoted strings, block comments and line
                ' comments have become "x", so command names inside them are not reported.
                Dim allMatches As MatchCollection = disallowedCmdsMrgRgx.Matches(sGlobal.ToUpper())

                If allMatches.Count > 0 Then
                    ' Reported hits are keyed by their position in the combined script.
                    Dim matchesDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()

                    For Each currMatch As Match In allMatches
                        ' A hit at the very start has no preceding character to inspect.
                        If currMatch.Index = 0 Then
                            matchesDict.Add(currMatch.Index, currMatch.Value)
                        ElseIf currMatch.Index > 0 Then
                            ' A hit preceded by "$" or "@" is a variable or splatted name rather
                            ' than a command call, so it is ignored; for example, "$GET-FOO" is
                            ' skipped.
                            If sGlobal(currMatch.Index - 1) <> "$"c AndAlso sGlobal(currMatch.Index - 1) <> "@"c Then
                                matchesDict.Add(currMatch.Index, currMatch.Value)
                            End If
                        End If
                    Next

                    ' Only the first recorded hit is reported, because the throw leaves the loop;
                    ' its index counts from the start of the global functions plus the script.
                    If matchesDict.Count > 0 Then
                        For Each item In matchesDict
                            ' The exception is raised with the existing error code.
                            Throw New FBException(FBEnumerations.ErrorCodes.Error_In_UserModel_UserCreate, New Exception($"Disallowed function call performed in PowerShell Script at, Index:{item.Key} Cmdlet:{item.Value}"), Me)
                        Next
                    End If
                End If
            End If

            ' The pipeline is built from the same combined text that was checked.
            invokePS = CreatePipeline(psGlobalScript & Environment.NewLine & ReplString)

        Catch ex As System.ApplicationException
            ' Only ApplicationException is translated here.
            Throw New Exception("Error evaluating Powershell script: " & ex.ToString)
        End Try

        'force the security checks to give us the object.
        Try
            ' The tag on the file is left set after the method returns; nothing here clears it.
            If Context.File IsNot Nothing Then
                ' This marks the file.
                Context.File.Tag = "SEC_BYPASS"
            End If

            ' This marks the document in the same way.
            If Context.Document IsNot Nothing Then
                ' This sets the tag on the document.
                Context.Document.Tag = "SEC_BYPASS"
            End If

            ' A document without full text is reloaded, so scripts can read its content.
            If Context.Document IsNot Nothing AndAlso String.IsNullOrEmpty(Context.Document.FullText) Then
                'shorthand for eval
                Dim docs As DocumentCollection = New DocumentCollection()

                ' The collection is wired to the context's business object before it is filled.
                Context.Business.WireCollection(docs)
                ' The reload is narrowed to the context document.
                docs.Filter.DocumentID = Context.Document.DocumentID
                'filter for prefetch
                docs.Filter.PrefetchFullText = True
                ' This loads the matching document.
                docs.Fill()

                If docs.Count > 0 Then
                    ' If the reload finds nothing, the original document object stays in the
                    ' context.
                    Context.Document = docs(0)
                End If
            End If

            ' Invoke runs the whole script synchronously in the shared runspace.
            Dim psOutput As Collection(Of PSObject) = invokePS.Invoke()

            ' Only the first output object is used, converted with ToString; any later output is
            ' discarded.
            If psOutput.Count > 0 AndAlso psOutput.Item(0) IsNot Nothing Then
                sResult = psOutput.Item(0).ToString()
            Else
                ' No output, or a Nothing first item, gives empty text.
                sResult = ""
            End If

        Catch excPSSnapIn As RuntimeException
            ' The message carries the failing line text, the column, the command name, and the
            ' error details and recommendation from the error record.
            Dim err As String = $"Error invoking Powershell script: Line {excPSSnapIn.ErrorRecord.InvocationInfo.Line} Char {excPSSnapIn.ErrorRecord.InvocationInfo.OffsetInLine}, Command:{excPSSnapIn.ErrorRecord.InvocationInfo.MyCommand.Name}{Environment.NewLine} Error: {excPSSnapIn.ErrorRecord.ErrorDetails.Message}{Environment.NewLine} Recommendation: {excPSSnapIn.ErrorRecord.ErrorDetails.RecommendedAction}"
            ' This raises the formatted error.
            Throw New Exception(err)
        Catch excPSLoad As PSConsoleLoadException
            ' This builds the same message for console load failures.
            Dim err As String = $"Error invoking Powershell script: Line {excPSLoad.ErrorRecord.InvocationInfo.Line} Char {excPSLoad.ErrorRecord.InvocationInfo.OffsetInLine}, Command:{excPSLoad.ErrorRecord.InvocationInfo.MyCommand.Name}{Environment.NewLine} Error: {excPSLoad.ErrorRecord.ErrorDetails.Message}{Environment.NewLine} Recommendation: {excPSLoad.ErrorRecord.ErrorDetails.RecommendedAction}"
            ' This raises the formatted error.
            Throw New Exception(err)
        Catch ex As Exception
            ' Any other exception goes back to the caller.
            Throw ex
        Finally
            ' The pipeline is disposed on every path, but the runspace stays open for reuse.
            If invokePS IsNot Nothing Then invokePS.Dispose()
        End Try

        ' Leave the Runspace open here because the Telerik refernces are set for the object model
        ' from this code in prod.  We need to leave them so that it continues to work as is.

        Return sResult
    End Function

    ''' <summary>
    ''' This exposes the business object's data object to code in the same assembly.
    ''' </summary>
    Friend Function GetDataObject() As BaseData
        Return m_DataObject
    End Function

    ''' <summary>
    ''' The name is "JalneVan" unless the SystemName setting holds non-blank text.
    ''' </summary>
    Private Function GetSystemName() As String
        Dim sn As String = "JalneVan"

        ' Settings are filled lazily on first use.
        If Settings.Filled = False Then Settings.Fill()

        ' A missing setting keeps the default.
        If Settings.GetPropertyValue("SystemName") IsNot Nothing Then
            ' Blank or whitespace-only text also keeps the default.
            If String.IsNullOrEmpty(Settings.GetPropertyValue("SystemName").Trim) = False Then
                ' The setting is trimmed, so "  Docs  " becomes "Docs".
                sn = Settings.GetPropertyValue("SystemName").Trim
            End If
        End If
        ' This returns the chosen name.
        Return sn
    End Function

#End Region

#Region "Public Methods"

#Region "GetEformSubmissionSuccessHTML - DA"

    ''' <summary>
    ''' Gets the HTML to show a success message
    ''' </summary>
    ''' <param name="returnPartial">Returns just the div for inclusion in another page</param>
    ''' <returns>Success message HTML</returns>
    ''' <remarks></remarks>
    Public Function GetEformSubmissionSuccessHTML(Optional returnPartial As Boolean = False) As String
        ' The markup is built line by line; partial output omits the html, head and body wrappers.
        Dim strHTML As New Text.StringBuilder
        ' The site URL is joined directly with "Content/…" paths, so it must end with a slash.
        Dim siteURL As String = FBFunctions.GetSiteUrl(Me)
        ' A full page adds the head with the stylesheet link.
        If returnPartial = False Then
            ' This opens the document.
            strHTML.AppendLine("<html>")
            strHTML.AppendLine(" <head>")
            strHTML.AppendLine("     <meta http-equiv='X-UA-Compatible' content='IE=edge' />")
            strHTML.AppendLine("     <meta name='viewport' content='width=device-width' />")
            ' The bootstrap stylesheet is loaded from the site.
            strHTML.AppendLine("     <link rel='stylesheet' href='" & siteURL & "Content/bootstrap' />")
            strHTML.AppendLine(" </head>")
            ' This opens the body.
            strHTML.AppendLine(" <body>")
        End If

        ' The button styles are included in both the full and partial forms.
        strHTML.AppendLine("     <style type=""text/css"">")
        strHTML.AppendLine("         #submit-success-container > button {")
        strHTML.AppendLine("             height:  40px;")
        strHTML.AppendLine("             background-color: #50B657;")
        strHTML.AppendLine("             border: none;")
        strHTML.AppendLine("             font-size: 1.3em;")
        strHTML.AppendLine("             color: white;")
        strHTML.AppendLine("             text-align: center;")
        strHTML.AppendLine("             display: block;")
        strHTML.AppendLine("             margin-right: auto;")
        strHTML.AppendLine("             margin-left: auto;")
        strHTML.AppendLine("             margin-top: 20px;")
        strHTML.AppendLine("             padding: 5px 40px;")
        strHTML.AppendLine("             cursor: pointer;")
        strHTML.AppendLine("             line-height: 1.3em;")
        strHTML.AppendLine("         }")
        strHTML.AppendLine("     </style>")

        ' The button's script reloads the parent page's element with id 'iframeEform' by assigning
        ' its own src, so the page must be shown inside that frame.
        strHTML.AppendLine("     <script type='text/javascript'>")
        strHTML.AppendLine("     function LoadNewForm(){")
        ' The frame is looked up on the parent page.
        strHTML.AppendLine("     var frame =  parent.document.getElementById('iframeEform');")
        ' Reassigning src reloads a fresh form.
        strHTML.AppendLine("     frame.src=frame.src;")
        strHTML.AppendLine("     }")
        strHTML.AppendLine("     </script>")

        ' This is a fixed-size centered container.
        strHTML.AppendLine("     <div id='submit-success-container' style=""width: 500px; height: 500px; margin-left: auto; margin-right: auto; text-align: center; margin-top: 100px;"">")
        strHTML.AppendLine("         <div class='submit-success-inner' style=""font-family: 'Helvetica Neue',Helvetica,Arial,sans-serif; font-size: 1.4em; color: #50B657; line-height: 30px;"">")
        ' The success icon is loaded from the site's content folder.
        strHTML.AppendLine("             <img src='" & siteURL & "Content/Portal/Images/success_40x40.png' alt='Success' style=""vertical-align: middle;"" />")
        strHTML.AppendLine("             Your form was successfully submitted!")
        strHTML.AppendLine("         </div>")
        ' The button calls the reload script defined above.
        strHTML.AppendLine("         <button type='button' onclick=""LoadNewForm();"">Complete another form</button>")
        strHTML.AppendLine("     </div>")

        ' The body and html are closed only in full-page mode.
        If returnPartial = False Then
            strHTML.AppendLine(" </body>")
            strHTML.AppendLine("</html>")
        End If

        ' This returns the built markup.
        Return strHTML.ToString
    End Function

#End Region

#Region "GetEformSubmissionErrorHTML - DA"

    ''' <summary>
    ''' Gets the HTML to show an error message
    ''' </summary>
    ''' <returns>Error message HTML</returns>
    ''' <remarks></remarks>
    Public Function GetEformSubmissionErrorHTML(Optional ByVal message As String = "") As String
        ' The error page is always a full HTML document; there is no partial form.
        Dim strHTML As New Text.StringBuilder
        ' This builds the site URL for the stylesheet and icon links.
        Dim siteURL As String = FBFunctions.GetSiteUrl(Me)
        ' This opens the document.
        strHTML.AppendLine("<html>")
        strHTML.AppendLine(" <head>")
        strHTML.AppendLine("     <meta http-equiv='X-UA-Compatible' content='IE=edge' />")
        strHTML.AppendLine("     <meta name='viewport' content='width=device-width' />")
        ' The bootstrap stylesheet is loaded from the site.
        strHTML.AppendLine("     <link rel='stylesheet' href='" & siteURL & "Content/bootstrap' />")
        ' The styles are embedded in the head.
        strHTML.AppendLine("     <style type='text/css'>")
        strHTML.AppendLine("         #submit-error-container { width: 800px; height: 250px; margin-left: auto; margin-right: auto; text-align: center; margin-top: 100px; background-color: #D6514B; color: white; border-radius: 6px; }")
        strHTML.AppendLine("         .submit-error-inner { font-family: 'Helvetica Neue',Helvetica,Arial,sans-serif; font-size: 1.4em; line-height: 40px; padding-top: 10px; }")
        strHTML.AppendLine("         .submit-error-inner img { vertical-align: middle; }")
        strHTML.AppendLine("     </style>")
        strHTML.AppendLine(" </head>")

        ' This opens the body.
        strHTML.AppendLine(" <body>")
        strHTML.AppendLine("     <div id='submit-error-container'>")
        strHTML.AppendLine("         <div class='submit-error-inner'>")
        ' The error icon is loaded from the site.
        strHTML.AppendLine("             <img src='" & siteURL & "Content/Portal/Images/exclamation_point.png' alt='Success' />")
        strHTML.AppendLine("              There was an error in your form. Please review it and try again.")
        strHTML.AppendLine("         </div>")

        'If a message was passed, include it in the HTML stream
        If Not String.IsNullOrEmpty(message) Then
            strHTML.AppendLine("         <div>")
            ' The message is HTML-encoded, so its text is displayed literally rather than read as
            ' markup.
            strHTML.AppendLine("             <p>" & System.Net.WebUtility.HtmlEncode(message) & "</p>")
            strHTML.AppendLine("         </div>")
        End If

        ' This closes the container.
        strHTML.AppendLine("     </div>")
        strHTML.AppendLine(" </body>")
        strHTML.AppendLine("</html>")
        ' This returns the markup.
        Return strHTML.ToString
    End Function

#End Region

#Region "GetDictionary"

    ''' <summary>
    ''' Users and groups are read through a report after the Select, while projects, separators and
    ''' dividers return directly from their own collections; ActiveOnly affects only the report
    ''' path.
    ''' </summary>
    Public Function GetDictionary(ByVal ObjectType As FBEnumerations.ObjectType, Optional ByVal ActiveOnly As Boolean = True) As Dictionary(Of Long, String)
        ' Keys are object IDs and values are names; Dictionary.Add throws on a duplicate ID.
        Dim ret As New Dictionary(Of Long, String)
        Dim r As New Report
        ' This chooses the source by object type.
        Select Case ObjectType
            Case FBEnumerations.ObjectType.User
                ' This sets the user report source.
                r.Source = "FBReport_UserDicionary"
            Case FBEnumerations.ObjectType.Group
                ' This sets the group report source.
                r.Source = "FBReport_GroupDictionary"
            Case FBEnumerations.ObjectType.Project
                ' Projects are filled and listed without any ActiveOnly filter.
                Projects.Fill()
                For Each p As Project In Projects
                    ' Each project is added under its ID.
                    ret.Add(p.ProjectID, p.Name)
                Next
                ' Projects return without running a report.
                Return ret
            Case FBEnumerations.ObjectType.Separator
                Dim sc As New SeparatorCollection
                ' Caching is disabled so the list is read fresh.
                sc.Filter.Cache = False
                ' This loads the separators.
                GetCollection(sc)
                For Each sparator As Separator In sc
                    ' Each separator is added under its ID.
                    ret.Add(sparator.SeparatorID, sparator.Name)
                Next
                ' Separators return directly.
                Return ret
            Case FBEnumerations.ObjectType.Divider
                Dim div As New DividerCollection
                ' Caching is disabled for dividers as well.
                div.Filter.Cache = False
                ' This loads the dividers.
                GetCollection(div)
                For Each di As Divider In div
                    ' Each divider is added under its ID.
                    ret.Add(di.DividerID, di.Name)
                Next
                ' Dividers return directly.
                Return ret
            Case Else
                ' Any other object type is rejected.
                Throw New NotImplementedException(String.Format("Type {0} not supported.", ObjectType))
        End Select

        ' The report takes its name from its source.
        r.Name = r.Source
        ' ActiveOnly is passed as the text "True" or "False" in a checkbox parameter.
        r.ReportParms.Add(New ReportParm("ActiveOnly", "", FBEnumerations.ReportParmType.CheckBox, 0, ActiveOnly.ToString))
        ' This runs the report.
        Dim ds As DataSet = RunReport(r)

        ' Only the first table is read, and it must have ID and Name columns.
        For Each row As DataRow In ds.Tables(0).Rows
            ' ID is parsed with Long.Parse, so a non-numeric value throws.
            ret.Add(Long.Parse(row("ID").ToString), row("Name").ToString)
        Next

        ' This returns the user or group dictionary.
        Return ret
    End Function

#End Region

#End Region

#Region "ScriptingVariables"
#End Region

End Class
End Namespace
