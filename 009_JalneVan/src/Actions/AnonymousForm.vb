' Routing action that links a routed document to an anonymous visit and records the document's
' form data against a chosen eform in that visit's form history. ConfigScreen and ConfigSave bind
' the chosen eform ID through a CreateEFormUC combo box. Execute finds or creates the visit, finds
' or creates the matching history entry, and upserts each field value through UpsertAnonFormData.
' It can also send the route email. The eform is held by ID at run time and by name across export
' and import: ExportRequest fills the name from the ID, and the import methods turn a name or a
' resolved ID back into an ID.
Imports System.Xml.Serialization
Imports DiagramDesigner.Resources
Imports JalneVan.Extensions.FileExt

Namespace Actions
#Region " Anonymous Form "

    Public Class AnonymousForm
        Inherits Action
        Implements IARR_ExportImport

        Sub New()

        End Sub

        ''' <summary>
        ''' Identifier of the target eform. ConfigSave and the import methods write it, and Execute
        ''' reads it to match and create history entries.
        ''' </summary>
        Public Property EformID() As Long
            Get
                Return _eFormId
            End Get
            Set(value As Long)
                _eFormId = value
            End Set
        End Property
        ''' <summary>
        ''' Name of the target eform. ExportRequest fills it, and ImportRequest uses it to find the
        ''' eform by name in the current project.
        ''' </summary>
        Public Property eFormName() As String
            Get
                Return _eFormName
            End Get
            Set(value As String)
                _eFormName = value
            End Set
        End Property
        Private _eFormId As Long
        Private _eFormName As String

        Public Property Notify() As Boolean
            Get
                Return _notify
            End Get
            Set(value As Boolean)
                _notify = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults to True, so a new action sends the route email in Execute unless this is turned
        ''' off.
        ''' </summary>
        Private _notify As Boolean = True
        Public Property DontWait() As Boolean
            Get
                Return _dontWait
            End Get
            Set(value As Boolean)
                _dontWait = value
            End Set
        End Property
        Private _dontWait As Boolean = False
        Public Property SetVisitEmail() As Boolean
            Get
                Return _setVisitEmail
            End Get
            Set(value As Boolean)
                _setVisitEmail = value
            End Set
        End Property
        ''' <summary>
        ''' When True, Execute evaluates AnonEmailTerm and writes the result to the visit's Email,
        ''' creating the visit if none exists.
        ''' </summary>
        Private _setVisitEmail As Boolean = False

        ''' <summary>
        ''' Serialized through TermSerializer, not default XML serialization. It must be set when
        ''' SetVisitEmail is True, or Execute throws.
        ''' </summary>
        <XmlElement(Type:=GetType(TermSerializer))>
        Public Property AnonEmailTerm() As JalneVan.Conditions.Term
            Get
                Return _anonEmailTerm
            End Get
            Set(value As JalneVan.Conditions.Term)
                _anonEmailTerm = value
            End Set
        End Property
        Private _anonEmailTerm As JalneVan.Conditions.Term

        ''' <summary>
        ''' Reads back the eform ID from the combo box that ConfigScreen bound. If nothing is
        ''' selected, SelectedValue is Nothing, which converts to 0 as a Long.
        ''' </summary>
        Public Overrides Function ConfigSave(uc As System.Windows.Forms.UserControl) As Boolean
            ValidateContext(ShortDescription)
            Dim aFormUC As CreateEFormUC = uc
            _eFormId = aFormUC.cboEform.SelectedValue
            Return True
        End Function

        Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
            ValidateContext(ShortDescription)
            Dim uc As New CreateEFormUC
            uc.Label4.Text = String.Format("{0}", LongDescription)
            ' Limits the list to ViewEdit eforms before filling. The combo shows Name and stores
            ' EformID.
            Context.Project.Eforms.Filter.UsageType = FBEnumerations.EformUsageType.ViewEdit
            Context.Project.Eforms.Fill()
            Dim ds As DataSet = Context.Project.Eforms.Dataset
            uc.cboEform.ValueMember = "EformID"
            uc.cboEform.DisplayMember = "Name"
            uc.cboEform.DataSource = ds.Tables(0)
            ' Preselects the stored eform. This must come after DataSource is set, so the value
            ' can be matched against the bound rows.
            uc.cboEform.SelectedValue = _eFormId

            'process routes
            Context.Project.Routes.Filter.Type = FBEnumerations.RouteType.Process
            Context.Project.Routes.Fill()
            ' Maps process routes by RouteID, starting with an empty entry under key 0. Each
            ' published revision adds its published route with a "---" prefix unless that route is
            ' hidden.
            Dim d As New Dictionary(Of Integer, String)
            d.Add(0, "")
            For Each r As Route In Context.Project.Routes
                d.Add(r.RouteID, r.Name)
                r.Revisions.Filter.LoadDiagram = False
                r.Revisions.Fill()
                Dim NonPublished As Integer = 0
                For Each rev As ProcessRouteRevision In r.Revisions
                    If Not rev.PublishedRouteID = 0 Then
                        Dim p As Route = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, rev.PublishedRouteID)
                        If Not p.Hidden Then
                            d.Add(p.RouteID, "---" & p.Name)
                        End If
                    Else
                        If Not rev.Published Then
                            NonPublished += 1
                        End If
                    End If
                Next
                ' Drops a route whose revisions are all unpublished and have no published route
                ' ID. For example, three such revisions give NonPublished = 3 = Count, so the
                ' route is removed. A route with zero revisions also matches, since 0 = 0.
                If NonPublished = r.Revisions.Count Then d.Remove(r.RouteID)
            Next

            Return uc
        End Function

        Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
            ValidateContext(ShortDescription)

            ' A file is required because a new visit takes its FileID and the field values below
            ' are read from it.
            If Context.File Is Nothing Then
                Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String29 & ": " & My.Resources.Routing_Rules_String15)
            End If
            Dim form As Eform = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, _eFormId)

            ' find any anon visits that have already been created based on the Document
            ' this could happen if a session is installed to run this route
            ' step before the document/visits have been created.
            Dim anonVisit As AnonVisit = Nothing
            Dim anonVisits As AnonVisitCollection = New AnonVisitCollection()
            anonVisits.Filter.RoutePathID = Context.RoutedItem.RoutePathID
            Context.Business.GetCollection(anonVisits)

            ' Prefers a visit already tied to this routed item's path. Otherwise it falls back to
            ' the visit linked to the current document, which can be Nothing.
            If anonVisits.Count > 0 Then
                anonVisit = anonVisits(0)
            Else
                anonVisit = FBFunctions.GetAnonVisitFromDocumentID(Context.Business, Context.Document.DocumentID)
            End If

            If _setVisitEmail Then
                If _anonEmailTerm Is Nothing Then Throw New FBException($"Anonymous Stencil Step '{Context.RouteStep.Name}' has checked Set Visit Email but the Email Term is not configured.")
                _anonEmailTerm.Context = Context
                ' The term is evaluated in the current routing context. A non-string result is
                ' converted with ToString, and Nothing or an empty string throws.
                Dim o = _anonEmailTerm.Evaluate(Nothing)
                Dim s As String
                If TypeOf o Is String Then
                    s = CType(o, String)
                ElseIf o IsNot Nothing Then
                    s = o.ToString()
                End If
                If String.IsNullOrEmpty(s) Then Throw New FBException("Could not determine Email for Set Visit Email")

                If anonVisit IsNot Nothing Then
                    anonVisit.Email = s
                    anonVisit.Save()
                Else
                    ' No visit exists yet, so one is built for the current file and route path,
                    ' wired to the business layer, and then saved.
                    anonVisit = New AnonVisit() With {.Email = s,
                        .DateStarted = Date.Today,
                        .FileID = Context.File.FileID,
                        .RoutePathID = Context.RoutedItem.RoutePathID,
                        .Status = 1,
                        .Type = 1}
                    Context.Business.WireObject(anonVisit)
                    anonVisit.Save()
                End If
            End If

            ' Only the SetVisitEmail branch can create a visit, so without it a missing visit ends
            ' the step here.
            If anonVisit Is Nothing Then
                Throw New FBException($"Could not find an Anonymous Visit for RoutePathID {Context.RoutedItem.RoutePathID} or DocumentID {Context.Document.DocumentID}")
            End If

            Context.Business.GetCollection(Context.Document.EformData)

            anonVisit.AnonFormHist.Fill()

            ' Looks up the history entry by exact eform ID first, then by the eform's
            ' RevisionParentID, so another revision of the same form reuses its entry. Only when
            ' both lookups miss is a new entry created for the current document.
            Dim anonHist As AnonFormHist = anonVisit.AnonFormHist.OfType(Of AnonFormHist).Where(Function(x) x.EformID = _eFormId).FirstOrDefault
            If anonHist Is Nothing Then anonHist = anonVisit.AnonFormHist.OfType(Of AnonFormHist).Where(Function(x) x.RevisionParentID = form.RevisionParentID).FirstOrDefault
            If anonHist Is Nothing Then
                anonHist = anonVisit.AnonFormHist.AddNew
                anonHist.EformID = _eFormId
                anonHist.DocumentID = Context.Document.DocumentID
                anonHist.Save()
            Else
                ' Loads the stored values of an existing entry so UpsertAnonFormData can compare
                ' against them.
                anonHist.AnonFormData.Fill()
            End If

            If Not anonVisit.AnonFormHist.Filled Then
                anonVisit.AnonFormHist.Fill()
            End If

            ' Narrows the file's documents to the one recorded on the history entry. For a reused
            ' entry, that can differ from the current document.
            Context.File.Documents.Filter.DocumentID = anonHist.DocumentID
            Context.File.Documents.Fill()

            Dim copy As New EformDataCollection
            For Each EFD As Document In Context.File.Documents
                If Not EFD.EformData.Filled Then
                    EFD.EformData.Fill()
                End If
                For Each EF As EformData In EFD.EformData
                    ' Keys starting with FBFIELD are skipped, because that prefix holds the
                    ' file-field copies written below; this keeps the two sets from overwriting
                    ' each other.
                    If Not EF.FieldName.StartsWith("FBFIELD") Then
                        UpsertAnonFormData(anonHist, EF)
                    End If
                Next

            Next

            ' File fields are mirrored only when the visit has a file. Field number n is stored
            ' under key FBFIELDn, so field 3 becomes FBFIELD3.
            If anonVisit.FileID > 0 Then
                'Copy field data so other anonymous form actions can add their field data
                Dim FC As New FieldCollection
                FC.Filter.ProjectID = Context.File.ProjectID
                Context.Business.GetCollection(FC)
                For Each f As Field In FC
                    copy.Add(New EformData() With {.FieldName = f.Name, .FieldValue = Context.File.Field(f.Number)})
                    UpsertAnonFormData(anonHist, New EformData() With {.FieldName = String.Format("FBFIELD{0}", f.Number), .FieldValue = Context.File.Field(f.Number)})
                Next
            End If

            ' Sets the form ID on the routed item so it carries that ID when the route email is
            ' sent.
            If _notify Then
                Context.RoutedItem.AnonEFormID = _eFormId
                Context.Business.SendRouteEmail(Context.RoutedItem)
            End If

            ' Points the visit at the current route path and saves it, so the next lookup by
            ' RoutePathID on this path finds it first.
            anonVisit.RoutePathID = Context.RoutedItem.RoutePathID
            anonVisit.Save()

            Return FBEnumerations.RoutingRuleResult.Normal
        End Function

        ''' <summary>
        ''' Inserts or updates by field name. An existing row is saved only when its value changed;
        ''' a missing row is added with Key and Value and saved. Returns the row in both cases.
        ''' </summary>
        Private Function UpsertAnonFormData(ByVal anonHist As AnonFormHist, ByVal EFD As EformData) As AnonFormData
            Dim afd As AnonFormData = anonHist.AnonFormData.FindAnonFormData(EFD.FieldName)
            If afd IsNot Nothing Then
                If Not (afd.Value = EFD.FieldValue) Then
                    afd.Value = EFD.FieldValue
                    afd.Save()
                End If

            Else
                afd = anonHist.AnonFormData.AddNew
                afd.Key = EFD.FieldName
                afd.Value = EFD.FieldValue
                afd.Save()
            End If
            Return afd
        End Function

        ''' <summary>
        ''' Always reports valid, so configuration problems surface only in Execute.
        ''' </summary>
        Public Overrides Function Validate(ByRef message As String) As Boolean
            Return True
        End Function

        Public Overrides ReadOnly Property Image16x16 As Bitmap
            Get
                Return My.Resources.ARR_EForm
            End Get
        End Property

        Public Overrides ReadOnly Property LongDescription As String
            Get
                Return "This action will generate a form to be emailed to the Anonymous User who started the session."
            End Get
        End Property

        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return "Anonymous Form"
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("Anonymous Form: ID = '{0}'", _eFormId)
        End Function

#Region "IARR_ExportImport"

        Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
            ' An ID of 0 means no eform was chosen, so the name is left unchanged.
            If _eFormId <> 0 Then
                Dim eForm As Eform = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, _eFormId), Eform)
                _eFormName = eForm.Name
            End If
        End Sub

        Public Sub ImportRequest(lineItems As ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
            ' An empty name means there is nothing to resolve. If no eform has that name, an Eform
            ' error line item with di_Guid and the name is added, and the ID is left unchanged.
            If _eFormName <> "" Then
                Context.Project.Eforms.Fill()
                Dim eform As Eform = Context.Project.Eforms.FindEform(_eFormName)
                If eform Is Nothing Then
                    lineItems.Add(New ImportErrorLineItem($"Could not find form ""{_eFormName}""", ImportErrorLineItem.ErrorType.Eform, di_Guid, _eFormName, Context.Business.LoggedInUser.Admin))
                Else
                    _eFormId = eform.EformID
                    _eFormName = eform.Name
                End If
            End If
        End Sub

        Public Sub ImportResolveRequest(lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
            ' A ResolvedID of 0 means the item was not resolved. Only Eform-type items change this
            ' action.
            If lineItem.ResolvedID <> 0 Then
                Select Case lineItem.ErrType
                    Case ImportErrorLineItem.ErrorType.Eform
                        Dim form As Eform = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, lineItem.ResolvedID), Eform)
                        _eFormId = form.EformID
                        _eFormName = form.Name
                End Select
            End If
        End Sub

#End Region
    End Class


#End Region
End Namespace
