' Adds a new form document to the routed file, merges the file's data into it, and can send it
' down a chosen process. ConfigScreen fills the form and process drop-downs from the stored IDs.
' ConfigSave reads the user's choices back into the same fields that Execute uses. Execute swaps a
' root web form for its published revision through GetPublishedEform and leaves the new document
' in the context dictionary. ExportRequest turns IDs into names, and ImportRequest and
' ImportResolveRequest turn those names back into IDs in the target project.
Imports DiagramDesigner
Imports Core.Models
Imports Core.Extensions

Namespace Actions

Public Class CreateEForm
    Inherits Action
    Implements IARR_ExportImport

    Private _eFormId As Long
    Private _eFormCollection As EformCollection
    ''' <summary>
    ''' The names are set only by ExportRequest and the import methods; ConfigSave and Execute work
    ''' with the IDs.
    ''' </summary>
    Private _eFormName As String

    Private _routeId As Long
    Private _routeName As String

    ''' <summary>
    ''' When True, Execute routes the new document to _routeId after saving it. It also decides
    ''' whether ConfigScreen enables the process drop-down.
    ''' </summary>
    Private _routeBool As Boolean

#Region " Properties "

    Public Property EformID() As Long
        Get
            Return _eFormId
        End Get
        Set(ByVal value As Long)
            _eFormId = value
        End Set
    End Property

    Public Property EFormCollection() As EformCollection
        Get
            Return _eFormCollection
        End Get
        Set(ByVal value As EformCollection)
            _eFormCollection = value
        End Set
    End Property

    Public Property eFormName() As String
        Get
            Return _eFormName
        End Get
        Set(ByVal value As String)
            _eFormName = value
        End Set
    End Property

    Public Property RouteID() As Long
        Get
            Return _routeId
        End Get
        Set(ByVal value As Long)
            _routeId = value
        End Set
    End Property

    Public Property RouteName() As String
        Get
            Return _routeName
        End Get
        Set(ByVal value As String)
            _routeName = value
        End Set
    End Property

    Public Property RouteBool() As Boolean
        Get
            Return _routeBool
        End Get
        Set(ByVal value As Boolean)
            _routeBool = value
        End Set
    End Property


#End Region

#Region " IAction Implemenation "

    ''' <summary>
    ''' Expects the control built by ConfigScreen, and the DirectCast throws for any other control
    ''' type. The process list's SelectedValue is a dictionary key, so choosing the blank first
    ''' entry stores 0.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal uc As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim cfgScreen As CreateEFormUC = DirectCast(uc, CreateEFormUC)
        _eFormId = cfgScreen.cboEform.SelectedValue
        _routeId = cfgScreen.cboRoute.SelectedValue
        _routeBool = cfgScreen.mcb_routeBool.Checked
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)
        ' Only forms visible for view/edit use in the current project are offered, and the first
        ' table of their DataSet feeds the combo.
        Dim eFB As EformCollection = FBFunctions.GetVisibleEformList(Context.Business, Context.Project.ProjectID, FBEnumerations.EformUsageType.ViewEdit)
        Dim cfgScreen As New CreateEFormUC With {
            .Context = Context,
            .EFormCollection = eFB
        }

        cfgScreen.Label4.Text = String.Format("{0}", LongDescription)

        Dim eFDataTable As DataSet = eFB.Dataset

        With cfgScreen.cboEform
            .ValueMember = "EformID"
            .DisplayMember = "Name"
            .DataSource = eFDataTable.Tables(0)

            .SelectedValue = _eFormId
        End With

        ' The filter is set on the project's shared Routes collection before Fill, so only process
        ' routes are loaded.
        Context.Project.Routes.Filter.Type = FBEnumerations.RouteType.Process
        Context.Project.Routes.Fill()
        Dim DictionaryList = New Dictionary(Of Integer, String)
        ' Key 0 with an empty label gives a "no process" choice, and it matches an unset _routeId.
        DictionaryList.Add(0, "")
        ' Each process route is listed, followed by its visible published routes with a "---"
        ' prefix. Example: a route with three revisions, two unpublished and one published as
        ' route 42, keeps its own entry and adds "---" plus route 42's name. A route whose
        ' revisions are all unpublished is removed again, and so is a route with no revisions (0 =
        ' 0). Dictionary.Add throws if the same route ID is added twice.
        For Each rte As Route In Context.Project.Routes
            DictionaryList.Add(rte.RouteID, rte.Name)
            ' Revisions are loaded without their diagrams, since only their publish fields are
            ' read here.
            rte.Revisions.Filter.LoadDiagram = False
            rte.Revisions.Fill()
            Dim unpublishedcount As Integer = 0
            For Each rteRev As ProcessRouteRevision In rte.Revisions
                If rteRev.PublishedRouteID <> 0 Then
                    Dim pubrte As Route = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, rteRev.PublishedRouteID), Route)
                    If Not (pubrte.Hidden) Then
                        DictionaryList.Add(pubrte.RouteID, "---" + pubrte.Name)
                    End If
                Else
                    If Not (rteRev.Published) Then
                        unpublishedcount += 1
                    End If
                End If

            Next
            If unpublishedcount = rte.Revisions.Count Then
                DictionaryList.Remove(rte.RouteID)
            End If
        Next
        With cfgScreen.cboRoute
            .DisplayMember = "Value"
            .ValueMember = "Key"

            .DataSource = New BindingSource(DictionaryList, Nothing)
        End With


        'If routing is set already make sure that is selected
        For i As Integer = 0 To cfgScreen.cboRoute.Items.Count - 1
            ' Selects each item in turn until its key equals the saved _routeId. If the last item
            ' does not match, the selection is cleared to -1. An empty list skips the loop.
            cfgScreen.cboRoute.SelectedIndex = i
            If cfgScreen.cboRoute.SelectedValue = _routeId Then
                Exit For
            ElseIf i = cfgScreen.cboRoute.Items.Count - 1 Then
                cfgScreen.cboRoute.SelectedIndex = -1
            End If
        Next

        'route bool for checkbox functionality
        If _routeBool = True Then
            ' The process list is usable only while the routing checkbox is on, so its enabled
            ' state follows _routeBool.
            cfgScreen.mcb_routeBool.Checked = True
            If cfgScreen.cboRoute.Enabled = False Then
                cfgScreen.cboRoute.Enabled = True
            End If
        Else
            cfgScreen.mcb_routeBool.Checked = False
            If cfgScreen.cboRoute.Enabled = True Then
                cfgScreen.cboRoute.Enabled = False
            End If
        End If

        Return cfgScreen
    End Function


    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)

        ' Fails at once when the context has no file, since the new document has to be added to
        ' that file.
        If Context.File Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String29 _
                & ": " + My.Resources.Routing_Rules_String15)
        End If

        Dim newDoc As Document = Context.File.Documents.AddNew
        Dim eform As Eform = Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, _eFormId)
        Dim oldEformName As String = String.Empty
        ' A web form with no revision parent is swapped for its published revision. The original
        ' name is kept only so the error can name the form.
        If eform.RevisionParentID = 0 AndAlso eform.Type = FBEnumerations.EformType.Web Then
            If eform IsNot Nothing Then
                oldEformName = eform.Name
            End If
            eform = GetPublishedEform(eform)
            If eform Is Nothing Then
                Throw New Exception("Published version is not available for selected eform " & oldEformName & ".")
            End If

        End If
        newDoc.EformID = eform.EformID
        ' Example: a form named Intake gives a document named "e. Intake".
        newDoc.Name = String.Format("e. {0}", eform.Name)

        If Not Context Is Nothing AndAlso Not Context.Business Is Nothing Then
            Dim newEform As Eform
            If eform.EformID > 0 Then
                newEform = eform
                If Not newEform Is Nothing Then
                    ' The $$DATE$$ token in the form's divider and separator becomes today's date
                    ' in the current culture's short date pattern.
                    newDoc.Divider = newEform.Divider.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                    newDoc.Separator = newEform.Separator.Replace("$$DATE$$", DateTime.Now.ToString("d"))
                    newDoc.Extension = newEform.Extension
                End If
            End If

        End If

        newDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.ProjectLevelRouting
        newDoc.Status = FBEnumerations.DocumentStatus.Active
        ' The merge runs before the first Save, and routing runs only after that Save.
        Context.Business.MergeEform(Context.File, newDoc, eform)
        newDoc.Save()

        If _routeBool = True Then
            newDoc.Route(_routeId)
        End If

        ' Stores the new document under LAST_EFORM, replacing any document left there by an
        ' earlier run.
        If (Context.Dictionary.Contains("LAST_EFORM")) Then
            Context.Dictionary("LAST_EFORM") = newDoc
        Else
            Context.Dictionary.Add("LAST_EFORM", newDoc)
        End If


        Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Looks for published revisions whose parent is the given form in its project. With none, it
    ''' returns the form itself if that form is published, and otherwise Nothing. With some, it
    ''' returns the latest published revision chosen by FBFunctions. If that is Nothing, it falls
    ''' back to the form when the form is published. Execute throws when the result is Nothing.
    ''' </summary>
    Private Function GetPublishedEform(eform As Eform) As Eform
        Dim revisions As New EformCollection()
        revisions.Filter.ProjectID = eform.ProjectID
        revisions.Filter.Published = FBEnumerations.TriState.True
        revisions.Filter.RevisionParentID = eform.EformID
        Context.Business.GetCollection(revisions)


        If revisions.Count = 0 Then
            If eform.Published = FBEnumerations.TriState.True Then
                Return eform
            End If
            Return Nothing
        End If

        Dim pubEform As Eform = FBFunctions.GetLatestPublishedRevision(revisions)

        If pubEform Is Nothing Then

            If eform.Published = FBEnumerations.TriState.True Then
                Return eform
            End If
        End If

        Return pubEform
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_EForm
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will generate a form using file information associated with the routed" & _
                " document and add it to the same file.  The newly generated form can then be sent down" & _
                " the selected Workflow Process if desired." & vbNewLine & vbNewLine & _
                "NOTE: Word forms can only be merged on the server if the extension is DOCX. All other Word forms will need to viewed in order to merge."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String29
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Create Form: ID = '{0}'", _eFormId)
    End Function

#End Region

#Region "IImportExportAction Implementation"


    ''' <summary>
    ''' Replaces IDs with names so the action can be matched in another project. A zero ID means
    ''' nothing was chosen and is skipped.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        If _eFormId <> 0 Then
            Dim form As Eform = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, _eFormId), Eform)
            _eFormName = form.Name
        End If
        If _routeId <> 0 Then
            Dim route As Route = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, _routeId), Route)
            _routeName = route.Name
        End If

    End Sub

    ''' <summary>
    ''' Looks up the exported names in the current project, and each found name overwrites its ID.
    ''' Each missing name adds an error line of type EFormName or RouteName, tied to this diagram
    ''' item's GUID, and the old ID stays in place.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
        If _eFormName <> "" Then
            ' The project's form list is refilled before the search, while the route search uses
            ' Routes as already loaded.
            Context.Project.Eforms.Fill()
            Dim ef As Eform = Context.Project.Eforms.FindEform(_eFormName)
            If ef Is Nothing Then
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find form ""{0}""", _eFormName),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.EFormName,
                                                                    di_Guid,
                                                                    _eFormName,
                                                                    Context.Business.LoggedInUser.Admin))
            Else
                _eFormId = ef.EformID
                _eFormName = ef.Name
            End If
        End If

        If _routeName <> "" Then
            Dim rt As Route = Context.Project.Routes.FindRoute(_routeName)
            If rt Is Nothing Then
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Process ""{0}""", _routeName),
                                                                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.RouteName,
                                                                    di_Guid,
                                                                    _routeName,
                                                                    Context.Business.LoggedInUser.Admin))
            Else
                _routeId = rt.RouteID
                _routeName = rt.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a user's resolution for a missing name: the resolved ID is loaded as a form or a
    ''' route, depending on the error type, and its ID and name are stored. Without a resolved ID
    ''' nothing changes.
    ''' </summary>
    Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If lineItem.ResolvedID <> Nothing Then
            If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.EFormName Then
                Dim eF As Eform = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Eform, lineItem.ResolvedID), Eform)
                _eFormId = eF.EformID
                _eFormName = eF.Name
            ElseIf lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.RouteName Then
                Dim r As Route = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Route, lineItem.ResolvedID), Route)
                _routeId = r.RouteID
                _routeName = r.Name
            End If
        End If
    End Sub

#End Region

End Class

End Namespace
