Option Strict Off
Imports JalneVan.Encryption
Imports JalneVan.Filter
Imports System.Reflection
Imports System.Web
Imports JalneVan.Models
Imports JalneVan.Actions
Imports JalneVan.Intelligence
Imports JalneVan.FBOrchestration
Imports System.Management

Namespace Business

    Partial Public MustInherit Class BaseBusiness
        Implements System.IDisposable, ILog

#Region " Declarations "

#Region " BaseBusiness Private Constants "
#End Region

#Region "ARR Declarations"

        'Business Automation

        'Orchestration Declarations

#End Region

#End Region '/ Declarations

#Region "Functions"


        ''' <summary>
        ''' Reads limits out of an encrypted license summary, sets demo license defaults, registers
        ''' the rule condition, action and term types, and loads business event handlers from an
        ''' assembly file. It also enforces read-only, locking and login rules before changes, maps
        ''' search field names to numbers, reads a WMI name, and screens script text before it
        ''' reaches a script host. The four count readers share one pattern: open the data
        ''' connection only if needed, decrypt m_DataObject.LicenseSummary, cut out the "Key=value"
        ''' token, parse it, and close only what they opened. The checks read shared state in
        ''' m_LoggedInUser and m_LoggedIn, and the type registration fills the m_*Types lists that
        ''' other code reads.
        ''' </summary>
        Public Function GetGroupCount() As Integer
            ' Records whether this call opened the connection, so the Finally block closes it only
            ' then and leaves a caller's open connection alone.
            Dim bIsOpen As Boolean = False
            If Not (m_DataObject.IsOpen) Then bIsOpen = m_DataObject.OpenConnection()
            Dim GroupCount As Integer = 0
            Try
                ' A fresh decryptor is built on every call, with the fixed IV and key set before
                ' DecryptString runs.
                Dim _TripleDES As New TripleDES
                'Same Key And IV used when the string was encrypted :
                _TripleDES.IV = "<license-iv>"
                _TripleDES.Key = "<license-key>"
                ' LicenseSummary is Base64 text; invalid Base64 or a failed decryption throws here
                ' and is wrapped by the Catch below.
                Dim DecryptedString As String = _TripleDES.DecryptString(Convert.FromBase64String(m_DataObject.LicenseSummary))
                If (DecryptedString.Contains("GroupCount")) Then
                    ' Worked case: for "GroupCount=5 ProjectCount=10", CountIndex is 0 and the
                    ' first space after it is at 12. The substring is then "GroupCount=5", which
                    ' splits into "GroupCount" and "5", so the result is 5.
                    Dim CountIndex As Int32 = DecryptedString.IndexOf("GroupCount")
                    ' The search for the token's end starts one character past the key, so it
                    ' finds the first space after the key name.
                    Dim EndingIndex As Int32 = DecryptedString.IndexOf(" ", CountIndex + 1)
                    ' A negative index means no space follows, so the token runs to the end of the
                    ' string, as when the count is the last key.
                    If EndingIndex < 0 Then
                        'Ending with a Key
                        EndingIndex = DecryptedString.Length
                    End If
                    ' The length is EndingIndex minus CountIndex, which covers the key name, the
                    ' equals sign and the value, but not the trailing space.
                    Dim CountString As String = DecryptedString.Substring(CountIndex, CInt(EndingIndex - CountIndex))
                    ' Only the part after the first "=" is parsed. A token with no "=" leaves
                    ' Count with one element, and Count(1) then raises IndexOutOfRangeException,
                    ' which is also wrapped below.
                    Dim Count() As String = CountString.Split("=".ToCharArray)
                    'didn't get a good count
                    If Not Int32.TryParse(Count(1), GroupCount) Then
                        ' Reached when the value is not a whole number, for example
                        ' "GroupCount=abc" or "GroupCount=" with nothing after it.
                        Throw New FBException(ErrorCodes.Error_None, New Exception("Could not find Group Count. Possible version mismatch."), Me)
                    End If
                Else
                    ' The key does not appear in the decrypted summary at all.
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Error reading Group Count. Possible version mismatch."), Me)
                End If
            Catch ex As Exception
                ' Every failure, including the FBExceptions thrown just above, is wrapped again
                ' here, so callers receive an FBException whose inner exception may itself be an
                ' FBException.
                Throw New FBException(ErrorCodes.Error_None, ex, Me)
            Finally
                ' Runs on both success and failure, so a connection opened by this call is not
                ' left open.
                If bIsOpen Then m_DataObject.CloseConnection()
            End Try
            ' Only reached after a successful parse, because every failure path throws.
            Return GroupCount
        End Function

        ''' <summary>
        ''' Returns the current ProjectCount on your license 
        ''' </summary>
        ''' <returns>ProjectCount</returns>
        ''' <remarks>In the Business Layer</remarks>
        Public Function GetProjectCount() As Integer
            Dim bIsOpen As Boolean = False
            If Not (m_DataObject.IsOpen) Then bIsOpen = m_DataObject.OpenConnection()
            Dim ProjectCount As Integer = 0
            Try
                Dim _TripleDES As New TripleDES
                'Same Key And IV used when the string was encrypted :
                _TripleDES.IV = "<license-iv>"
                _TripleDES.Key = "<license-key>"
                ' Same decrypt and token-cutting steps as GetGroupCount, keyed on "ProjectCount".
                Dim DecryptedString As String = _TripleDES.DecryptString(Convert.FromBase64String(m_DataObject.LicenseSummary))
                If (DecryptedString.Contains("ProjectCount")) Then
                    ' Worked case: for "GroupCount=5 ProjectCount=10", CountIndex is 13 and no
                    ' space follows. EndingIndex becomes the length, 28, so the token is
                    ' "ProjectCount=10" and the result is 10.
                    Dim CountIndex As Int32 = DecryptedString.IndexOf("ProjectCount")
                    Dim EndingIndex As Int32 = DecryptedString.IndexOf(" ", CountIndex + 1)
                    If EndingIndex < 0 Then
                        'Ending with a Key
                        EndingIndex = DecryptedString.Length
                    End If
                    Dim CountString As String = DecryptedString.Substring(CountIndex, CInt(EndingIndex - CountIndex))
                    Dim Count() As String = CountString.Split("=".ToCharArray)
                    'didn't get a good count
                    If Not Int32.TryParse(Count(1), ProjectCount) Then
                        Throw New FBException(ErrorCodes.Error_None, New Exception("Could not find Project Count. Possible version mismatch."), Me)
                    End If
                Else
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Error reading Project Count. Possible version mismatch."), Me)
                End If
            Catch ex As Exception
                Throw New FBException(ErrorCodes.Error_None, ex, Me)
            Finally
                If bIsOpen Then m_DataObject.CloseConnection()
            End Try
            Return ProjectCount
        End Function

        ''' <summary>
        ''' Returns the ErrorCount value from the license summary, parsed the same way as
        ''' GetGroupCount, with the same connection handling and exception wrapping.
        ''' </summary>
        Public Function GetErrorCount() As Integer
            Dim bIsOpen As Boolean = False
            If Not (m_DataObject.IsOpen) Then bIsOpen = m_DataObject.OpenConnection()
            Dim ErrorCount As Integer = 0
            Try
                Dim _TripleDES As New TripleDES
                'Same Key And IV used when the string was encrypted :
                _TripleDES.IV = "<license-iv>"
                _TripleDES.Key = "<license-key>"
                ' Any decryption or Base64 failure is wrapped by the Catch below, just as in the
                ' other count readers.
                Dim DecryptedString As String = _TripleDES.DecryptString(Convert.FromBase64String(m_DataObject.LicenseSummary))
                If (DecryptedString.Contains("ErrorCount")) Then
                    Dim CountIndex As Int32 = DecryptedString.IndexOf("ErrorCount")
                    Dim EndingIndex As Int32 = DecryptedString.IndexOf(" ", CountIndex + 1)
                    If EndingIndex < 0 Then
                        'Ending with a Key
                        EndingIndex = DecryptedString.Length
                    End If
                    Dim CountString As String = DecryptedString.Substring(CountIndex, CInt(EndingIndex - CountIndex))
                    ' "ErrorCount=3" yields "3"; a missing "=" makes Count(1) throw and the Catch
                    ' wraps it.
                    Dim Count() As String = CountString.Split("=".ToCharArray)
                    'didn't get a good count
                    If Not Int32.TryParse(Count(1), ErrorCount) Then
                        Throw New FBException(ErrorCodes.Error_None, New Exception("Could not find Error Count.  Possible version mismatch."), Me)
                    End If
                Else
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Error reading Error Count.  Possible version mismatch."), Me)
                End If
            Catch ex As Exception
                Throw New FBException(ErrorCodes.Error_None, ex, Me)
            Finally
                ' Closes the connection only when this method opened it.
                If bIsOpen Then m_DataObject.CloseConnection()
            End Try
            Return ErrorCount
        End Function

        ''' <summary>
        ''' Returns the FileTrackingCount value from the license summary, with the same connection
        ''' handling, parsing and wrapping as the other count readers.
        ''' </summary>
        Public Function GetFileTrackingCount() As Integer
            Dim bIsOpen As Boolean = False
            If Not (m_DataObject.IsOpen) Then bIsOpen = m_DataObject.OpenConnection()
            Dim FileTrackingCount As Integer = 0
            Try
                Dim _TripleDES As New TripleDES
                'Same Key And IV used when the string was encrypted :
                _TripleDES.IV = "<license-iv>"
                _TripleDES.Key = "<license-key>"
                Dim DecryptedString As String = _TripleDES.DecryptString(Convert.FromBase64String(m_DataObject.LicenseSummary))
                If (DecryptedString.Contains("FileTrackingCount")) Then
                    ' The first occurrence of the key name in the decrypted text decides which
                    ' token is read.
                    Dim CountIndex As Int32 = DecryptedString.IndexOf("FileTrackingCount")
                    Dim EndingIndex As Int32 = DecryptedString.IndexOf(" ", CountIndex + 1)
                    If EndingIndex < 0 Then
                        'Ending with a Key
                        EndingIndex = DecryptedString.Length
                    End If
                    Dim CountString As String = DecryptedString.Substring(CountIndex, CInt(EndingIndex - CountIndex))
                    ' "FileTrackingCount=20" splits into the key and "20", which TryParse turns
                    ' into 20.
                    Dim Count() As String = CountString.Split("=".ToCharArray)
                    'didn't get a good count
                    If Not Int32.TryParse(Count(1), FileTrackingCount) Then
                        Throw New FBException(ErrorCodes.Error_None, New Exception("Could not find File Tracking Count.  Possible version mismatch."), Me)
                    End If
                Else
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Error reading File Tracking Count.  Possible version mismatch."), Me)
                End If
            Catch ex As Exception
                Throw New FBException(ErrorCodes.Error_None, ex, Me)
            Finally
                ' Closes the connection only when this method opened it.
                If bIsOpen Then m_DataObject.CloseConnection()
            End Try
            Return FileTrackingCount
        End Function

#Region "License"
        ''' <summary>
        ''' Replaces the whole m_License set with fixed demo values. Clear runs first so a repeated
        ''' call does not add the same keys a second time.
        ''' </summary>
        Protected Function SetLicenseDefault() As Boolean
            m_License.Clear()
            m_License.Add("DBName", "REMOTE")
            m_License.Add("Instance", "UNLICENSED")
            m_License.Add("InstalledBy", "Demo Vendor LLC")
            m_License.Add("CompanyName", "DEMO LICENSE")
            ' All values are stored as strings, including numeric limits, "UNLIMITED" and "True",
            ' so readers of m_License must parse or compare the text.
            m_License.Add("MaxDocuments", "500")
            m_License.Add("MaxFiles", "500")
            m_License.Add("MaxProjects", "UNLIMITED")
            m_License.Add("Users", "UNLIMITED")
            m_License.Add("Workflow", "True")
            m_License.Add("EForms", "True")
            m_License.Add("BusinessAutomation", "True")
            m_License.Add("RecordsManagement", "True")
        End Function
#End Region
#Region "ARR"

        ''' <summary>
        ''' Fills the condition, action and term type lists, plus the OEM action and term lists,
        ''' with Type objects. Each type is found by building one instance and calling GetType, so
        ''' every listed constructor runs once per call. Nothing here clears the lists, so calling
        ''' it twice adds each type again, and entries keep the order in which they are added.
        ''' </summary>
        Private Sub SetDefaultARRTypes()
            ' The ICondition variable is reused for every condition; only its runtime type is
            ' kept.
            Dim _CondObj As ICondition = New Conditions.ValueCheck
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.SubRule
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.VBScriptCondition
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.AlwaysTrue
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.DocCount
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.TermCondition
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.TermValidation
            m_ConditionTypes.Add(_CondObj.GetType)
            _CondObj = New Conditions.Integrate
            m_ConditionTypes.Add(_CondObj.GetType)

            ' Actions go into m_ActionTypes; the IAction variable is reused for each one and later
            ' for the OEM actions.
            Dim _ActionObj As IAction = New Actions.ReassignToUser
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.HaltWF
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.GlobalFuncs
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.SetVariable
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.UpdateValue
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.StopRules
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.CancelAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.CompleteAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.RejectAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.MoveToStep
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.SendEmail
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.StampAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.Secure
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.CreateEForm
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.EformProcess
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.ProjectLookup
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.PreviousStepUser
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.ExtendedUpdate
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.ScriptAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.ConvertToPDFAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.EformAndExtraDataAction
            m_ActionTypes.Add(_ActionObj.GetType)
            _ActionObj = New Actions.SetReturnMessage
            m_ActionTypes.Add(_ActionObj.GetType)

            ' Terms use the Conditions.ITerm variable, which is also reused for the OEM terms
            ' below.
            Dim _TermObj As Conditions.ITerm = New Conditions.LiteralTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ScriptTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ReplaceableTextTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.FileTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.DocumentTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ProjectLookupTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.UserLookupTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ValueCheckTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.UserTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.DocCountTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.UserPropertyTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.GroupTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ListTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.TermConditionTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.EformDataTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.EformAndExtraDataTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.GetVariableTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.DuplicateFileCheckTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.ParallelUserTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.FindWFUserTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.DocuSignGroupTerm
            m_TermTypes.Add(_TermObj.GetType)
            _TermObj = New Conditions.AnonymousUserEmailTerm
            m_TermTypes.Add(_TermObj.GetType)

            'Business Automation
            _ActionObj = New Actions.OEM_ExtraDataAction
            ' OEM actions are kept in their own list, separate from m_ActionTypes, although they
            ' share the same IAction variable.
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_ScriptAction
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_SendEmail
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_SetVariable
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_PreviousStepUser
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_UpdateValue
            m_OEMActionTypes.Add(_ActionObj.GetType())
            _ActionObj = New Actions.OEM_ProjectLookup
            m_OEMActionTypes.Add(_ActionObj.GetType())

            ' OEM terms likewise go into m_OEMTermTypes rather than m_TermTypes.
            _TermObj = New Conditions.OEM_ObjectTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_GetVariableTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_GroupTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_LiteralTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_ScriptTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_UserPropertyTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_UserTerm
            m_OEMTermTypes.Add(_TermObj.GetType())
            _TermObj = New Conditions.OEM_ProjectLookupTerm
            m_OEMTermTypes.Add(_TermObj.GetType())

            Dim _arrArgs As New FBEventArgs.AdvancedRoutingRulesEventArgs
            _arrArgs.Conditions = m_ConditionTypes
            _arrArgs.Actions = m_ActionTypes
            _arrArgs.Terms = m_TermTypes
        End Sub

#End Region
#Region "Events"

        ''' <summary>
        ''' Loads an assembly from the file's bytes and initialises its event handlers with this
        ''' business object. An optional FBEvents type is tried first, then each public class
        ''' implementing iBusinessEvent is created and has Init called in turn.
        ''' </summary>
        Public Function LoadEvents(FileName As String) As Boolean
            ' The existence check sits outside the Try, so this exception reaches the caller
            ' without a second wrap.
            If Not System.IO.File.Exists(FileName) Then Throw New FBException(ErrorCodes.Error_None, New Exception("Could not Load Events: File Not Found"), Me)
            Try
                Dim ms As New System.IO.MemoryStream

                Dim fs As IO.FileStream = Nothing
                fs = System.IO.File.OpenRead(FileName)
                Dim buffer(CInt(fs.Length)) As Byte
                fs.Read(buffer, 0, buffer.Length)
                ms = New System.IO.MemoryStream(buffer)
                fs.Close()

                Dim Ass As [Assembly] = Nothing
                ' The assembly is loaded from an in-memory byte array, not from the path, after
                ' the file stream is closed.
                Ass = [Assembly].Load(ms.ToArray)
                Dim Types() As Type
                Dim FBEvents As Object
                Try
                    'Event Handler that needs to be created.
                    FBEvents = Ass.CreateInstance("JalneVan.Events.FBEvents")
                    FBEvents.Init(Me)
                Catch
                    'We don't care if we didn't find it.
                End Try
                ' GetTypes may throw if some types cannot load; the outer Catch wraps that
                ' failure.
                Types = Ass.GetTypes
                For Each typ As Type In Types
                    ' Only public classes are considered, so interfaces, structures and non-public
                    ' classes are skipped.
                    If typ.IsClass And typ.IsPublic Then
                        Dim Interfaces() As Type
                        Interfaces = typ.GetInterfaces
                        Dim i As Integer
                        For i = 0 To Interfaces.Length - 1
                            ' The interface is matched by its full name in upper case, so only the
                            ' name decides the match, whatever its letter case.
                            Select Case Interfaces(i).FullName.ToUpper
                                Case "JALNEVAN.INTERFACES.IBUSINESSEVENT"
                                    Try
                                        Dim BEObj As Interfaces.iBusinessEvent
                                        ' The instance is created by type name through the
                                        ' assembly, which needs a constructor it can call with no
                                        ' arguments; otherwise it throws and is wrapped.
                                        BEObj = CType(Ass.CreateInstance(typ.ToString), Interfaces.iBusinessEvent)
                                        BEObj.Init(Me)
                                        ' Leaves the Select only; the loop over the remaining
                                        ' interfaces of this type continues.
                                        Exit Select
                                    Catch ex As Exception
                                        ' One handler that fails to create or initialise stops the
                                        ' whole scan, and the outer Catch wraps this exception
                                        ' again.
                                        Throw New FBException(ErrorCodes.Error_None, ex, Me)
                                    End Try
                                Case Else
                            End Select
                        Next
                    End If
                Next


            Catch ex As Exception
                Throw New FBException(ErrorCodes.Error_None, ex, Me)
            End Try
        End Function

        Private Sub BaseBusiness_FBEvent_Workflow_Regular_Route_Start(ByVal RouteID As Long, ByVal e As FBEventArgs.WorkflowRegularRouteStartingArgs)
        End Sub

#End Region
#End Region

        ''' <summary>
        ''' Throws an exception if the document is read only for the current user.
        ''' </summary>
        ''' <param name="document">Document to check.</param>
        ''' <remarks></remarks>
        Public Sub CheckForReadOnlySeparatorAndDivider(ByVal document As Document)
            ' Admins and documents with no positive FileID skip the check. If the file or its
            ' project cannot be found, the method returns without throwing.
            If Not m_LoggedInUser.Admin AndAlso document.FileID > 0 Then
                Using files As New FileCollection
                    files.Filter.FileID = document.FileID
                    ' GetCollection fills the collection according to the filter set on it.
                    GetCollection(files)
                    If files.Count > 0 Then
                        Using projects As New ProjectCollection
                            projects.Filter.ProjectID = files(0).ProjectID
                            GetCollection(projects)
                            If projects.Count > 0 Then
                                ' The read-only decision uses the project, the document and the
                                ' group that the project applies to the logged-in user.
                                If FBFunctions.IsReadOnlyDocument(projects(0), document, projects(0).GetAppliedGroup(m_LoggedInUser.UserID)) Then
                                    Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.ReadOnlyDocument_EditDelete_ErrorMsg), Me)
                                End If
                            End If
                        End Using
                    End If
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Throws an exception if the user is not allowed to make changes to the object.
        ''' </summary>
        ''' <param name="entity">Object to check if the user is allowed to change.</param>
        ''' <remarks>Use this function to check if a user has write permissions to an object</remarks>
        Public Sub CheckLockingRights(ByVal entity As Object)
            ' These three are filled along the Document/Annotation path or the File path. The
            ' shared file-lock check at the end uses parentFile and project from whichever path
            ' set them.
            Dim project As Project = Nothing
            Dim parentFile As File = Nothing
            Dim document As Document = Nothing

            'Admins can modify everything
            If (m_LoggedInUser IsNot Nothing AndAlso (m_LoggedInUser.Admin = True OrElse m_LoggedInUser.GroupAdmin)) Then
                ' A Nothing m_LoggedInUser does not take this early exit and goes on to the checks
                ' below.
                Exit Sub
            End If

            If entity Is Nothing Then
                ' A Nothing entity is treated as nothing to check.
                Exit Sub
            ElseIf TypeOf entity Is Document OrElse TypeOf entity Is Annotation Then
                ' An annotation is checked through its parent document. An annotation whose
                ' DocumentID is zero or less falls to the Else branch and throws.
                If TypeOf entity Is Annotation AndAlso ((CType(entity, Annotation)).DocumentID > 0) Then
                    document = GetObjectItem(ObjectType.Document, CType(entity, Annotation).DocumentID)
                    If document Is Nothing Then Throw New FBException(ErrorCodes.Error_None, New Exception("Parent document for annotation not found."), Me)
                ElseIf TypeOf entity Is Document Then
                    ' A document is checked directly.
                    document = CType(entity, Document)
                Else
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Parent document for annotation not found."), Me)
                End If

                'Skip the lock check if the document is being indexed or has been marked for recycling.
                If document.IsIndexing = True Or document.Status = DocumentStatus.Recycled Then
                    ' An indexing or recycled document also skips the project file-lock check
                    ' below, since the method exits here.
                    Exit Sub
                End If

                ' Both IDs must be positive, meaning an existing document linked to an eform. And
                ' evaluates both sides.
                If document.EformID > 0 And document.DocumentID > 0 Then
                    Dim eform As Eform = GetObjectItem(ObjectType.Eform, document.EformID)
                    'If document is being saved or automatically saved, allow the document to be saved based on the locking rights of the project folder and doc.
                    If document.SaveNotesOnly = False Then
                        ' A structured eform skips all further checks unless only notes are being
                        ' saved, in which case the normal lock rules apply.
                        If eform.Type = EformType.Structured Then Exit Sub 'If it is a structured eform, skip locking rights checks on the document.
                    End If
                End If

                ' The project comes from the document's file, so the document's FileID must point
                ' to an existing file.
                parentFile = GetObjectItem(ObjectType.File, document.FileID)
                project = GetObjectItem(ObjectType.Project, parentFile.ProjectID)

                If project.LockingRights = LockingRights.FullDocumentLock Then
                    ' Worked case: a document locked by user 7 and edited by user 3 throws when
                    ' the entity is an Annotation. It does not throw when the entity is a Document
                    ' whose SaveStyle is OverrideLock. The helper then picks the "another user"
                    ' message, because LockedBy differs from the current user.
                    If document.LockedBy > 0 AndAlso document.LockedBy <> m_LoggedInUser.UserID AndAlso (TypeOf entity Is Annotation OrElse document.SaveStyle <> DocumentSaveStyle.OverrideLock) Then ThrowExceptionIfFullDocumentLocked(document)
                End If

            End If
            ' A File entity is checked only against the project's file-lock rule.
            If TypeOf entity Is File Then
                parentFile = CType(entity, File)
                project = GetObjectItem(ObjectType.Project, parentFile.ProjectID)

                ' This raises a plain Exception, not an FBException.
                If parentFile Is Nothing OrElse project Is Nothing Then Throw New Exception("Could not perform checks for locking rights.")
            End If

            ' Also reached from the document path, so a document in a FileLock project is refused
            ' while its file is locked by someone else.
            If parentFile IsNot Nothing Then
                If project.LockingRights = LockingRights.FileLock Then
                    ' Worked case: file LockedBy 7, current user 3, SaveStyle not OverrideLock, so
                    ' it throws with the "another user" message.
                    If parentFile.LockedBy > 0 AndAlso parentFile.LockedBy <> m_LoggedInUser.UserID AndAlso parentFile.SaveStyle <> FileSaveStyle.OverrideLock Then ThrowExceptionIfFileLocked(parentFile)
                End If
            End If

        End Sub

        ''' <summary>
        ''' An unlocked document (LockedBy 0) returns quietly; any other value always throws. The
        ''' message says whether the current user or someone else holds the lock, so callers decide
        ''' beforehand whether an own lock should count.
        ''' </summary>
        Public Sub ThrowExceptionIfFullDocumentLocked(ByVal document As Document)
            If document.LockedBy = 0 Then Exit Sub

            If document.LockedBy = m_LoggedInUser.UserID Then
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.Document_FullLocked_ByYou), Me)
            Else
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.Document_FullLocked_ByAnotherUser), Me)
            End If
        End Sub

        ''' <summary>
        ''' Same rule as the full-lock helper but with the partial-lock messages: no throw only when
        ''' LockedBy is 0.
        ''' </summary>
        Public Sub ThrowExceptionIfPartialDocumentLocked(ByVal document As Document)
            If document.LockedBy = 0 Then Exit Sub

            If document.LockedBy = m_LoggedInUser.UserID Then
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.Document_PartiallyLocked_ByYou), Me)
            Else
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.Document_PartiallyLocked_ByAnotherUser), Me)
            End If
        End Sub

        ''' <summary>
        ''' Same rule for files: LockedBy 0 returns; otherwise it throws, with the message chosen by
        ''' whether the current user holds the lock.
        ''' </summary>
        Public Sub ThrowExceptionIfFileLocked(ByVal parentFile As File)
            If parentFile.LockedBy = 0 Then Exit Sub

            If parentFile.LockedBy = m_LoggedInUser.UserID Then
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.File_General_FileLocked_ByYou), Me)
            Else
                Throw New FBException(ErrorCodes.Error_None, New Exception(My.Resources.File_General_FileLocked_ByAnotherUser), Me)
            End If
        End Sub

#Region "Method Helpers"
        ''' <summary>
        ''' Throws exception if logged in user doesn't have access to this collection
        ''' </summary>
        ''' <param name="collection">Collection to Check</param>
        ''' <remarks></remarks>
        Private Sub CheckLoggedIn(ByVal collection As Object)
            ' Certain collection types are exempt from the login check: settings, form tokens, dev
            ' keys and their monitoring, IP ranges and security headers. Everything else requires
            ' m_LoggedIn.
            If TypeOf collection Is BaseCollection Then
                Dim Setting As Boolean = TypeOf collection Is SettingCollection
                Dim FormToken As Boolean = TypeOf collection Is FormTokenCollection
                Dim DevKey As Boolean = (TypeOf collection Is DevKeyCollection) OrElse (TypeOf collection Is DevKeyMonitoringCollection)
                Dim IpAddress As Boolean = TypeOf collection Is IPAddressRangeCollection
                Dim SecurityHeaders As Boolean = TypeOf collection Is SecurityHeaderCollection
                If Setting OrElse FormToken OrElse DevKey OrElse IpAddress OrElse SecurityHeaders Then
                    Exit Sub
                End If
            ElseIf TypeOf collection Is FormToken Then
                ' A single FormToken is exempt only when its status is Used; any other status
                ' still needs a login.
                If CType(collection, FormToken).Status = AccessCodeStatus.Used Then
                    Exit Sub
                End If
            ElseIf (TypeOf collection Is DevKeyMonitoring) OrElse (TypeOf collection Is DevKey) Then
                ' Single DevKey, DevKeyMonitoring, IPAddressRange and SecurityHeader items are
                ' exempt, like their collections.
                Exit Sub
            ElseIf TypeOf collection Is IPAddressRange Then
                Exit Sub
            ElseIf TypeOf collection Is SecurityHeader Then
                Exit Sub
            End If
            ' A Nothing argument matches none of the type tests above and so needs a login.
            If Not m_LoggedIn Then
                Throw New FBException(ErrorCodes.Security_Not_LoggedIn, New Exception("User is not Logged In"), Me)
            End If
        End Sub

        ''' <summary>
        ''' Throws an exception if the user is not currently logged in
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CheckLoggedIn()
            ' Overload with no exemptions, for callers that always require a login.
            If Not m_LoggedIn Then
                Throw New FBException(ErrorCodes.Security_Not_LoggedIn, New Exception("User is not Logged In"), Me)
            End If
        End Sub

#Region "Helper function for SearchEngine"
        ''' <summary>
        ''' When the filter names a project, each of that project's fields copies its value, keyed
        ''' by field name, into the slot keyed by its number, but only where that number slot is
        ''' empty. With no project (ID 0) nothing changes.
        ''' </summary>
        Private Sub SetFieldNameToNumber(ByRef FileFilter As FileFilter)
            If FileFilter.ProjectID <> 0 Then
                Dim FC As New FieldCollection
                FC.Filter.ProjectID = FileFilter.ProjectID
                GetCollection(FC)
                For Each _Field As Field In FC
                    ' Worked case: a field with Number 3 and Name "Invoice", where Field(3) is
                    ' empty and Field("Invoice") is "42", ends with Field(3) = "42". A value
                    ' already set by number is kept.
                    If FileFilter.Field(_Field.Number) = String.Empty Then FileFilter.Field(_Field.Number) = FileFilter.Field(_Field.Name)
                    ' FieldTo, the upper bound of a range, follows the same rule as Field.
                    If FileFilter.FieldTo(_Field.Number) = String.Empty Then FileFilter.FieldTo(_Field.Number) = FileFilter.FieldTo(_Field.Name)
                Next
            End If
        End Sub
#End Region

#End Region

#Region "Security Related"
        ''' <summary>
        ''' Returns windows computer name of environment
        ''' </summary>
        ''' <param name="QueryString">Query String to retrieve data</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetWMIName(ByVal QueryString As String) As String
            ' Runs the WMI query and returns the first non-empty Name. Any failure, including a
            ' missing Name property whose ToString throws, ends the search and returns an empty
            ' string.
            Try
                Using search As New ManagementObjectSearcher(QueryString)
                    Using results As ManagementObjectCollection = search.Get()
                        For Each queryObj As ManagementObject In results
                            Using queryObj
                                ' A throw here leaves the loop at once, so later result objects
                                ' are not examined.
                                Dim Name As String = queryObj.GetPropertyValue("Name").ToString()
                                If Not String.IsNullOrEmpty(Name) Then
                                    Return Name
                                End If
                            End Using
                        Next
                    End Using
                End Using
            Catch ex As Exception

                ''JalneVan does not have to return a Name.
            End Try
            Return String.Empty
        End Function
#End Region

#Region "Orchestration Helpers"
#Region "Scripting"
        ''' <summary>
        ''' msScript is late-bound (Option Strict is Off), so AddCode is resolved at run time.
        ''' Nothing happens when msScript is Nothing.
        ''' </summary>
        Friend Sub Scripting_AddGlobalFunctions(ByVal RawData As String, ByVal msScript As Object)
            'Orchestration: We need to insert some code.
            If msScript IsNot Nothing Then
                Dim Data As String = RawData
                ' URL decoding runs before the text check, so encoded forms such as "+" for spaces
                ' or %xx escapes are checked in their plain form. The decoded text is what gets
                ' added.
                Data = HttpUtility.UrlDecode(Data) 'Get rid of + instead of Spaces !  Nice way to sneak around the Filter....
                ' The check is a case-insensitive substring test on the upper-cased text.
                If Data.ToUpper.Contains("WSCRIPT.SHELL") Or Data.ToUpper.Contains("FILESYSTEMOBJECT") Then
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Problem Evaluating Script : Security Violation"), Me)
                End If
                ' Empty or whitespace-only text is not passed to the script host.
                If Not Data.Trim = String.Empty Then
                    msScript.AddCode(Data)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the late-bound Eval result as a string, or an empty string when msScript is
        ''' Nothing. Unlike Scripting_AddGlobalFunctions, it checks the text without URL decoding.
        ''' </summary>
        Private Function Scripting_Eval(ByVal ReplaceString As String, ByVal msScript As Object) As String
            If msScript IsNot Nothing Then
                Dim EvalResult As String = String.Empty
                If ReplaceString.ToUpper.Contains("WSCRIPT.SHELL") Or ReplaceString.ToUpper.Contains("FILESYSTEMOBJECT") Then
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Problem Evaluating Script : Security Violation"), Me)
                End If
                Try
                    EvalResult = msScript.Eval(ReplaceString)
                Catch ex As Exception
                    ' The failing expression and the script host's message are both placed in the
                    ' wrapped exception text.
                    Throw New FBException(ErrorCodes.Error_None, New Exception("Problem Evaluating Script : " + ReplaceString + vbCrLf + ex.Message), Me)
                End Try
                Return EvalResult
            Else
                Return String.Empty
            End If
        End Function
#End Region
#End Region

    End Class

End Namespace
