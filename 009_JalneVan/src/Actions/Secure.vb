' Defines a routing action that either signs or unsigns the routed document, or locks or unlocks
' it. Settings move between the action and its SecureUC editor: ConfigScreen copies the fields
' into a new control, and ConfigSave copies them back. At run time Execute branches first on the
' security type and then on apply or remove. The apply branches resolve a user through
' EvaluateUser from the configured term. The export and import members forward to that term only
' for apply actions.
Imports JalneVan.Conditions
Imports System.Xml.Serialization
Imports DiagramDesigner.Resources
Imports System.Drawing
Imports System.ComponentModel

Namespace Actions
    Public Class Secure
        Inherits Action
        Implements IARR_ExportImport

#Region "Variable Declarations"
        Private m_TitleText As String
        ''' <summary>
        ''' Both enum fields start at 0, which is DigitalSignature and Apply, so a newly created
        ''' action opens as "apply signature".
        ''' </summary>
        Private m_Type As SecurityTypeEnum
        Private m_ActionType As SecurityActionEnum
        ''' <summary>
        ''' Evaluated at run time to pick the user who signs or locks; the remove branches never
        ''' read it.
        ''' </summary>
        Private m_SelectedUserTerm As Conditions.Term
#End Region


        Public Property TitleText() As String
            Get
                Return m_TitleText
            End Get
            Set(value As String)
                m_TitleText = value
            End Set
        End Property
        Public Property Type() As SecurityTypeEnum
            Get
                Return m_Type
            End Get
            Set(value As SecurityTypeEnum)
                m_Type = value
            End Set
        End Property
        Public Property ActionType() As SecurityActionEnum
            Get
                Return m_ActionType
            End Get
            Set(value As SecurityActionEnum)
                m_ActionType = value
            End Set
        End Property
        ''' <summary>
        ''' The term is written and read through TermSerializer rather than serialized as a plain
        ''' Term.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property SelectedUserTerm() As Conditions.Term
            Get
                Return m_SelectedUserTerm
            End Get
            Set(value As Conditions.Term)
                m_SelectedUserTerm = value
            End Set
        End Property

        Public Enum SecurityTypeEnum
            DigitalSignature
            DocumentLock
        End Enum
        Public Enum SecurityActionEnum
            Apply
            Remove
        End Enum

        ''' <summary>
        ''' Reads the editor back into the fields and always reports success, since input rules live
        ''' in SecureUC.DataValidate. If neither radio button of a pair is checked, the earlier
        ''' value is kept.
        ''' </summary>
        Public Overrides Function ConfigSave(UC As UserControl) As Boolean

            Dim uc_Secure As SecureUC = UC
            Me.m_TitleText = uc_Secure.txtBoxDescription.Text
            If uc_Secure.rbSignature.Checked = True Then
                Me.m_Type = SecurityTypeEnum.DigitalSignature
            ElseIf uc_Secure.rbDocumentLock.Checked = True Then
                Me.m_Type = SecurityTypeEnum.DocumentLock
            End If
            If uc_Secure.rbApply.Checked = True Then
                Me.m_ActionType = SecurityActionEnum.Apply
            ElseIf uc_Secure.rbRemove.Checked = True Then
                Me.m_ActionType = SecurityActionEnum.Remove
            End If

            ' Stored even for remove actions, where Execute ignores it.
            Me.SelectedUserTerm = uc_Secure.TermSelectedUser.Term

            Return True
        End Function

        ''' <summary>
        ''' Builds a fresh editor from the current fields. Setting Checked here can raise SecureUC's
        ''' CheckedChanged handlers, which adjust labels and visibility to match.
        ''' </summary>
        Public Overrides Function ConfigScreen() As UserControl
            Dim NewUC As New SecureUC

            NewUC.txtBoxDescription.Text = Me.m_TitleText

            If Me.m_Type = SecurityTypeEnum.DigitalSignature Then
                NewUC.rbSignature.Checked = True
            ElseIf Me.m_Type = SecurityTypeEnum.DocumentLock Then
                NewUC.rbDocumentLock.Checked = True
            End If

            If m_ActionType = SecurityActionEnum.Apply Then
                NewUC.rbApply.Checked = True
            ElseIf m_ActionType = SecurityActionEnum.Remove Then
                NewUC.rbRemove.Checked = True
            End If

            ' The term editor is given the same routing context the action runs in.
            NewUC.TermSelectedUser.Context = Context
            NewUC.TermSelectedUser.Term = Me.SelectedUserTerm

            Return NewUC
        End Function

        ''' <summary>
        ''' Always returns Normal, whether or not anything changed. If no user can be resolved, the
        ''' apply step is simply skipped.
        ''' </summary>
        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

            If Me.m_Type = SecurityTypeEnum.DigitalSignature Then

                If Me.m_ActionType = SecurityActionEnum.Apply Then

                    Dim u As User = Me.EvaluateUser

                    If u IsNot Nothing Then
                        'Check to see if user has already signed this document
                        Dim Sigexists As Boolean = False
                        ' Restricts the fill to active signatures of type JalneVan, so a user's
                        ' earlier inactive signature does not block a new one.
                        Context.Document.DocumentSigs.Filter.Status = FBEnumerations.DocumentSigStatus.Active
                        Context.Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                        Context.Document.DocumentSigs.Fill()
                        For Each doc_sig As DocumentSig In Context.Document.DocumentSigs
                            If doc_sig.UserID = u.UserID Then
                                Sigexists = True
                                Exit For
                            End If
                        Next

                        ' Adding only when absent keeps repeated routing through this action from
                        ' signing twice for the same user.
                        If Sigexists = False Then
                            Dim newDocSig As New DocumentSig
                            newDocSig.UserID = u.UserID
                            ' Recorded without a signature pad, active, and dated with the local
                            ' time of execution.
                            newDocSig.SigPad = FBEnumerations.DocumentSigPad.NoSigPad
                            newDocSig.Status = FBEnumerations.DocumentSigStatus.Active
                            newDocSig.SignDate = Now()
                            ' Added to the document's collection, then persisted with its own
                            ' Save.
                            Context.Document.DocumentSigs.Add(newDocSig)
                            newDocSig.Save()
                        End If
                    End If

                ElseIf Me.m_ActionType = SecurityActionEnum.Remove Then

                    ' Deletes every JalneVan-type signature returned by the fill, for all users,
                    ' not only the configured one.
                    Context.Document.DocumentSigs.Filter.Type = FBEnumerations.DocumentSigType.JalneVan
                    Context.Document.DocumentSigs.Fill()
                    For Each DocSig As DocumentSig In Context.Document.DocumentSigs
                        DocSig.Delete()
                    Next

                End If

            ElseIf Me.m_Type = SecurityTypeEnum.DocumentLock Then

                If Me.m_ActionType = SecurityActionEnum.Apply Then

                    Dim u As User = Me.EvaluateUser

                    If u IsNot Nothing Then
                        ' The lock is recorded as the user's ID in LockedBy and persisted with the
                        ' OverrideLock save style.
                        Context.Document.LockedBy = u.UserID
                        Context.Document.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)
                    End If

                ElseIf Me.m_ActionType = SecurityActionEnum.Remove Then

                    ' Zero in LockedBy clears the lock no matter which user held it.
                    Context.Document.LockedBy = 0
                    Context.Document.Save(False, FBEnumerations.DocumentSaveStyle.OverrideLock)

                End If

            End If

            Return FBEnumerations.RoutingRuleResult.Normal

        End Function

        ''' <summary>
        ''' Resolves the configured term to a User by its evaluated kind. An Object result is used
        ''' directly. A String is tried first as a numeric ID, then as a display name, then as a
        ''' Name. A Numeric result is taken as an ID. Any other kind returns Nothing.
        ''' </summary>
        Private Function EvaluateUser() As User

            Dim oUser As User = Nothing

            ' The term receives the current context before Evaluate runs.
            Me.m_SelectedUserTerm.Context = Context
            Dim userNameObj As Object = Me.m_SelectedUserTerm.Evaluate(Nothing)

            If Me.m_SelectedUserTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Object Then
                oUser = userNameObj
            ElseIf Me.m_SelectedUserTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.String Then
                Try
                    ' Example: "42" resolves to the user with ID 42. Text such as "Reviewer" makes
                    ' Convert throw, which the Catch absorbs, leaving oUser Nothing so the name
                    ' lookups below run.
                    Dim userID As Integer = Convert.ToInt32(userNameObj)
                    oUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, userID)
                Catch ex As Exception
                End Try

                If oUser Is Nothing Then
                    ' The shared Users collection is filtered by display name first; only if that
                    ' fill has no first item is it refilled by Name.
                    Context.Business.Users.Filter.DisplayName = userNameObj
                    Context.Business.Users.Fill()
                    If Context.Business.Users(0) Is Nothing Then
                        Context.Business.Users.Filter.Name = userNameObj
                        Context.Business.Users.Fill()
                        If Context.Business.Users(0) IsNot Nothing Then
                            oUser = Context.Business.Users(0)
                        End If
                    Else
                        oUser = Context.Business.Users(0)
                    End If

                End If
            ElseIf Me.m_SelectedUserTerm.EvaluatedType = FBEnumerations.RoutingRuleTermEvaluationType.Numeric Then
                ' Numeric results are converted with CLng before the ID lookup.
                oUser = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, CLng(userNameObj))
            End If

            Return oUser

        End Function

        Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
            Get
                Return My.Resources.ARR_Secure
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return "This action can be used to control document locks and signatures."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return My.Resources.Routing_Rules_String100
            End Get
        End Property

        Public Overrides Function Validate(ByRef message As String) As Boolean
        End Function

#Region "IARR_ExportImport Members"
        ''' <summary>
        ''' Forwarded to the user term only for apply actions and only when the term itself
        ''' implements IARR_ExportImport, with the term's context set first.
        ''' </summary>
        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            If m_ActionType = SecurityActionEnum.Apply Then
                If m_SelectedUserTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_SelectedUserTerm.GetType) Then
                    m_SelectedUserTerm.Context = Context
                    CType(m_SelectedUserTerm, IARR_ExportImport).ExportRequest()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Same gating as ExportRequest; the error list and identifier pass through unchanged.
        ''' </summary>
        Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            If m_ActionType = SecurityActionEnum.Apply Then
                If m_SelectedUserTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_SelectedUserTerm.GetType) Then
                    m_SelectedUserTerm.Context = Context
                    CType(m_SelectedUserTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
                End If
            End If
        End Sub
        Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            If m_ActionType = SecurityActionEnum.Apply Then
                If m_SelectedUserTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_SelectedUserTerm.GetType) Then
                    m_SelectedUserTerm.Context = Context
                    CType(m_SelectedUserTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
                End If
            End If
        End Sub
#End Region
    End Class

End Namespace
