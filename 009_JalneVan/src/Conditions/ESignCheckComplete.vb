' Decides whether the e-signature request behind a routed document has finished, and imports the
' signed PDF once it has. Evaluate uses the extended property keyed by EnvelopeGuid to load the
' DocumentSig record. It then checks that record against DocuSign if that integration is enabled,
' and otherwise against HelloSign. When every signer is done, the signed PDF either replaces the
' current document or becomes a new document, and the record is marked Imported. Every return
' yields True; the real outcome goes into the EsignCheckResult context variable as Success, Error
' or Waiting.
Imports JalneVan.BusinessManager
Imports JalneVan.Core.DAL.Base
Imports JalneVan.DocuSign.Helpers
Imports JalneVan.Utilities

Namespace Conditions

    Public Class ESignCheckComplete
        Inherits Condition

        ''' <summary>
        ''' This is the key of the routed item's extended property whose value is the DocumentSig
        ''' id, not the provider's envelope id.
        ''' </summary>
        Private _envelopeGuid As String
        Public Property EnvelopeGuid() As String
            Get
                Return _envelopeGuid
            End Get
            Set(ByVal value As String)
                _envelopeGuid = value
            End Set
        End Property

        ''' <summary>
        ''' Only used when a separate signed copy is created: if true, the routed item is switched
        ''' over to that copy.
        ''' </summary>
        Private _makeImportedDocRoutedDoc As Boolean
        Public Property MakeImportedDocRoutedDoc() As Boolean
            Get
                Return _makeImportedDocRoutedDoc
            End Get
            Set(ByVal value As Boolean)
                _makeImportedDocRoutedDoc = value
            End Set
        End Property

        ''' <summary>
        ''' These helpers decide which integration is enabled, and the HelloSign one also supplies
        ''' that account's API key.
        ''' </summary>
        ReadOnly _fbHelperHelloSign As New FBHelloSign.Helpers.FBHelper
        ReadOnly _fbHelperDocuSign As New DocuSign.Helpers.FBHelper

        Public Overrides ReadOnly Property Image16x16() As Bitmap
            Get
                Return My.Resources.ARR_StampAction
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription() As String
            Get
                Return ("True if all required signatures in envelope have been completed")
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription() As String
            Get
                Return My.Resources.Routing_Rules_String103
            End Get
        End Property

        ''' <summary>
        ''' The condition has no settings, so saving only checks the context and succeeds.
        ''' </summary>
        Public Overrides Function ConfigSave(ByVal uc As UserControl) As Boolean
            ValidateContext(ShortDescription)
            Return (True)
        End Function

        Public Overrides Function ConfigScreen() As UserControl
            ValidateContext(ShortDescription)
            Return Nothing
        End Function

        Public Overrides Function Evaluate() As Boolean
            ValidateContext(ShortDescription)
            Context.RoutedItem.ExtendedProperties.Fill() 'Not filled by default, look up envelope
            ' The property value is read as text and converted to a 64-bit DocumentSig id, so it
            ' must hold a number.
            Dim ep As ExtendedProperty = Context.RoutedItem.ExtendedProperties.FindExtendedProperty(_envelopeGuid)
            Dim dSignID As Int64 = Convert.ToInt64(ep.PropertyValue)

            Dim sig As DocumentSig = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.DocumentSig, dSignID), DocumentSig)

            ' DocuSign is tested first, so when both integrations are enabled for the project,
            ' HelloSign is never consulted.
            If _fbHelperDocuSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                Dim envGuid As String = sig.DocuSignEnvelopeID

                Dim fbHelper As New DocuSign.Helpers.FBHelper
                Dim AI As DocuSign.AccountInfo = fbHelper.GetDocuSignAccountInfo(Context.Business)
                Dim dsHelper As New DocuSignHelper(AI)

                ' Builds a date-time pattern from the current culture, for example "M/d/yyyy h:mm
                ' tt" under en-US. It is passed with the server time zone setting to the
                ' audit-event and recipient lookups.
                Dim UDF As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
                Dim SZT As String = Context.Business.Settings.GetPropertyValue("ServerTimeZone")
                Dim env As DocuSign.Envelope = dsHelper.GetEnvelopeDetails(sig.DocuSignEnvelopeID)
                ' Only a completed envelope is inspected further; any status other than completed,
                ' declined or voided falls through to Waiting.
                If env.status = "completed" Then
                    Dim auditEventCollection As DocuSign.AuditEventCollection = dsHelper.GetEnvelopeAuditEvents(envGuid, UDF, SZT)
                    Dim recip As DocuSign.Envelope_Recipient = dsHelper.GetRecipientInfo(envGuid, UDF, SZT)
                    Dim eventCount As Integer = 0
                    ' Counts the audit events whose "Action" field reads "document signed"; the
                    ' field name must match exactly, the value in any case.
                    For Each ae As DocuSign.AuditEvent In auditEventCollection.auditEvents
                        For Each ef As DocuSign.EventField In ae.eventFields
                            If ef.name.Equals("Action") Then
                                If ef.value.ToLower.Equals("document signed") Then
                                    eventCount += 1
                                End If
                            End If
                        Next
                    Next
                    ' Completion needs an exact match. With 3 recipients and 2 signing events the
                    ' count falls short and the result is Waiting; 4 events against 3 recipients
                    ' also fail to match.
                    Dim allRecipientsCompleted As Boolean = (eventCount = recip.recipientCount)
                    If allRecipientsCompleted Then
                        ' The Imported status stops a later evaluation from importing the same
                        ' signed file again, while Success is still reported.
                        If sig.SignatureStatus <> FBEnumerations.DocumentSigSignatureStatus.Imported Then
                            Dim doc As DocuSign.Document = dsHelper.GetCompletedDoc(envGuid)
                            Dim sc As New SettingCollection
                            Context.Business.GetCollection(sc)
                            Dim valueSetting As String = sc.GetPropertyValue("DocuSignReplaceOriginalDocument")
                            ' A setting of "1" overwrites the current document's content; any
                            ' other value, including an absent setting, creates a separate
                            ' document instead.
                            If valueSetting = "1" Then
                                Context.Document.BinaryData = doc.bytes
                                Context.Document.Extension = "PDF"
                                Context.Document.Save()
                            Else
                                ' The copy goes into the original's file, divider and separator,
                                ' named after the original id, for example "Signed Document (42)".
                                Dim importDoc As New Document
                                importDoc.Extension = "PDF"
                                importDoc.FileID = Context.Document.FileID
                                importDoc.Divider = Context.Document.Divider
                                importDoc.Separator = Context.Document.Separator
                                importDoc.Name = "Signed Document (" & CStr(Context.Document.DocumentID) & ")"
                                importDoc.BinaryData = doc.bytes
                                Context.Business.WireObject(importDoc)
                                importDoc.Save()
                                ' The context document, the "Document" dictionary entry and the
                                ' routed object id are all repointed so later rules act on the
                                ' signed copy, and the routed item is saved so the switch
                                ' persists.
                                If _makeImportedDocRoutedDoc Then
                                    Context.Document = importDoc
                                    Context.Dictionary("Document") = importDoc
                                    Context.RoutedItem.RoutedObjectID = importDoc.DocumentID
                                    Context.RoutedItem.Save()
                                End If
                            End If
                            sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Imported
                            sig.Save()
                        End If
                        FBFunctions.SetContextVariable("EsignCheckResult", "Success", FBEnumerations.ObjectType.AutomationEvent, Context)
                        Return True
                    End If
                Else
                    ' Declined and voided envelopes record the matching status and report Error,
                    ' but still return True.
                    If env.status = "declined" Then
                        sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Declined
                        sig.Save()
                        FBFunctions.SetContextVariable("EsignCheckResult", "Error", FBEnumerations.ObjectType.AutomationEvent, Context)
                        Return True
                    ElseIf env.status = "voided" Then
                        sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Voided
                        sig.Save()
                        FBFunctions.SetContextVariable("EsignCheckResult", "Error", FBEnumerations.ObjectType.AutomationEvent, Context)
                        Return True
                    End If
                End If
            ElseIf _fbHelperHelloSign.IntegrationEnabled(Context.Business, Context.Project.ProjectID) Then
                Dim AI As FBHelloSign.AccountInfo = _fbHelperHelloSign.GetHelloSignAccountInfo(Context.Business, Context.Project.ProjectID)

                ' The client is built from the project's HelloSign API key.
                Dim helloSignClient As New HelloSign.Client(AI.APIKey)
                Try
                    Dim sigReq As HelloSign.SignatureRequest = helloSignClient.GetSignatureRequest(sig.HelloSignRequestID)
                    Dim signatureCompleteCount As Integer = 0
                    ' Any declined or error status ends evaluation at once with Error, even if
                    ' other signers have already signed.
                    For Each signature As HelloSign.Signature In sigReq.Signatures
                        Select Case signature.StatusCode
                            Case "success", "signed"
                                signatureCompleteCount = signatureCompleteCount + 1
                            ' Pending statuses, and any code not listed, leave the count
                            ' unchanged, so the total falls short and the result is Waiting.
                            Case "on_hold", "awaiting_signature"
                            Case "declined"
                                ' The decline reason is appended to the document notes with no
                                ' separator.
                                Context.Document.Notes = Context.Document.Notes & signature.DeclineReason
                                Context.Document.Save()
                                sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Declined
                                sig.Save()
                                FBFunctions.SetContextVariable("EsignCheckResult", "Error", FBEnumerations.ObjectType.AutomationEvent, Context)
                                Return (True)
                            Case "error_unknown", "error_file", "error_component_position", "error_text_tag"
                                sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Unknown
                                sig.Save()
                                FBFunctions.SetContextVariable("EsignCheckResult", "Error", FBEnumerations.ObjectType.AutomationEvent, Context)
                                Return True
                        End Select
                    Next

                    ' For example, 2 of 2 signed leads to import and 1 of 2 leads to Waiting; a
                    ' request with no signatures matches 0 = 0 and counts as complete.
                    If (signatureCompleteCount = sigReq.Signatures.Count) Then
                        If sig.SignatureStatus <> FBEnumerations.DocumentSigSignatureStatus.Imported Then
                            Dim firstResult As Byte() = helloSignClient.DownloadSignatureRequestFiles(sig.HelloSignRequestID, CType(1, HelloSign.SignatureRequest.FileType))
                            Dim sc As New SettingCollection
                            Context.Business.GetCollection(sc)
                            Dim valueSetting As String = sc.GetPropertyValue("HelloSignReplaceOriginalDocument")
                            If valueSetting = "1" Then
                                Context.Document.BinaryData = firstResult
                                Context.Document.Extension = "PDF"
                                Context.Document.Save()
                            Else
                                Dim importDoc As New Document
                                importDoc.Extension = "PDF"
                                importDoc.FileID = Context.Document.FileID
                                importDoc.Divider = Context.Document.Divider
                                importDoc.Separator = Context.Document.Separator
                                importDoc.Name = "Signed Document (" & CStr(Context.Document.DocumentID) & ")"
                                importDoc.BinaryData = firstResult
                                Context.Business.WireObject(importDoc)
                                importDoc.Save()
                                If _makeImportedDocRoutedDoc Then
                                    Context.Document = importDoc
                                    Context.Dictionary("Document") = importDoc
                                    Context.RoutedItem.RoutedObjectID = importDoc.DocumentID
                                    Context.RoutedItem.Save()
                                End If
                            End If

                            sig.SignatureStatus = FBEnumerations.DocumentSigSignatureStatus.Imported
                            sig.Save()
                            ' Unlike the DocuSign branch, Success is set only when the import
                            ' happens here; an already-imported request returns True without
                            ' updating EsignCheckResult.
                            FBFunctions.SetContextVariable("EsignCheckResult", "Success", FBEnumerations.ObjectType.AutomationEvent, Context)
                        End If
                        Return True
                    End If
                Catch ex As Exception
                    Context.Document.Notes = Context.Document.Notes & ex.Message
                    Context.Document.Save()
                    FBFunctions.SetContextVariable("EsignCheckResult", "Error", FBEnumerations.ObjectType.AutomationEvent, Context)
                    Return True
                End Try
            End If

            ' Reached when neither integration is enabled, the envelope is still in progress, or
            ' not every signer has finished.
            FBFunctions.SetContextVariable("EsignCheckResult", "Waiting", FBEnumerations.ObjectType.AutomationEvent, Context)
            Return True
        End Function

        ''' <summary>
        ''' Validation always passes and leaves message unchanged.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

    End Class
End Namespace
