' Collects the settings a web eForm page is rendered with, such as layout, viewing mode, print,
' preview and PDF flags, and site, project, document, user and visit identifiers. The constructor
' copies most of them from its arguments and the Eform, and it scans the form HTML for markers of
' breaks, page breaks, calculations and signature pads. Only in PDF preview does it also build a
' list of ProjectLinkData. For that it parses project-link fields out of the HTML with
' HtmlAgilityPack, resolves each one to a project through the business object that owns the eform,
' and attaches the files picked in the submitted form variables.
Imports JalneVan.FBEnumerations
Imports Newtonsoft.Json
Public Class WebFormData
    Private _siteUrl As String = String.Empty
    ''' <summary>
    ''' The layout starts as NotChosenYet, and the constructor overwrites it with the eform's
    ''' WebLayout.
    ''' </summary>
    Private _layout As EformWebLayout = EformWebLayout.NotChosenYet
    Private _pageBreaks As Boolean = False
    Private _formContainsBreaks As Boolean = False
    Private _FormContainsPageBreaks As Boolean = False
    Private _formContainsSigpad As Boolean = False
    Private _formContainsCalculation As Boolean = False
    Private _viewingMode As WebFormViewingMode = WebFormViewingMode.Unknown
    Private _dateFormat As String = String.Empty
    Private _print As Boolean = False
    Property SiteUrl As String
        Get
            Return _siteUrl
        End Get
        Set(value As String)
            _siteUrl = value
        End Set
    End Property
    Property Layout As EformWebLayout
        Get
            Return _layout
        End Get
        Set(value As EformWebLayout)
            _layout = value
        End Set
    End Property
    Property PageBreaks As Boolean
        Get
            Return _pageBreaks
        End Get
        Set(value As Boolean)
            _pageBreaks = value
        End Set
    End Property
    Property FormContainsPageBreaks As Boolean
        Get
            Return _formContainsPageBreaks
        End Get
        Set(value As Boolean)
            _formContainsPageBreaks = value
        End Set
    End Property
    Property FormContainsBreaks As Boolean
        Get
            Return _formContainsBreaks
        End Get
        Set(value As Boolean)
            _formContainsBreaks = value
        End Set
    End Property
    Property FormContainsSigpad As Boolean
        Get
            Return _formContainsSigpad
        End Get
        Set(value As Boolean)
            _formContainsSigpad = value
        End Set
    End Property

    Property FormContainsCalculation As Boolean
        Get
            Return _formContainsCalculation
        End Get
        Set(value As Boolean)
            _formContainsCalculation = value
        End Set
    End Property
    Property ViewingMode As WebFormViewingMode
        Get
            Return _viewingMode
        End Get
        Set(value As WebFormViewingMode)
            _viewingMode = value
        End Set
    End Property
    Property DateFormat As String
        Get
            Return _dateFormat
        End Get
        Set(value As String)
            _dateFormat = value
        End Set
    End Property

    Property Print As Boolean
        Get
            Return _print
        End Get
        Set(value As Boolean)
            _print = value
        End Set
    End Property
    Private _documentId As Long = 0
    Property DocumentID As Long
        Get
            Return _documentId
        End Get
        Set(value As Long)
            _documentId = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to Submission until the constructor copies the eform's UsageType.
    ''' </summary>
    Private _usageType As EformUsageType = EformUsageType.Submission
    Property UsageType As EformUsageType
        Get
            Return _usageType
        End Get
        Set(value As EformUsageType)
            _usageType = value
        End Set
    End Property
    Private _preview As Boolean = False
    Property Preview As Boolean
        Get
            Return _preview
        End Get
        Set(value As Boolean)
            _preview = value
        End Set
    End Property
    Private _formsPortal As Boolean = False
    Property FormsPortal As Boolean
        Get
            Return _formsPortal
        End Get
        Set(value As Boolean)
            _formsPortal = value
        End Set
    End Property
    Private _formsMenu As Boolean = False
    Property FormsMenu As Boolean
        Get
            Return _formsMenu
        End Get
        Set(value As Boolean)
            _formsMenu = value
        End Set
    End Property
    Private _accessCode As String = String.Empty
    Property AccessCode As String
        Get
            Return _accessCode
        End Get
        Set(value As String)
            _accessCode = value
        End Set
    End Property
    Private _eformId As Long = 0
    Property EformID As Long
        Get
            Return _eformId
        End Get
        Set(value As Long)
            _eformId = value
        End Set
    End Property
    Private _pdfPreview As Boolean = False
    Property PdfPreview As Boolean
        Get
            Return _pdfPreview
        End Get
        Set(value As Boolean)
            _pdfPreview = value
        End Set
    End Property
    Private _projectId As Long = 0
    Property ProjectID As Long
        Get
            Return _projectId
        End Get
        Set(value As Long)
            _projectId = value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until the constructor assigns it. After that it is always a list, which is
    ''' empty unless PDF preview resolved at least one project link.
    ''' </summary>
    Private _projectLinkList As List(Of ProjectLinkData)
    Property ProjectLinkList As List(Of ProjectLinkData)
        Get
            Return _projectLinkList
        End Get
        Set(value As List(Of ProjectLinkData))
            _projectLinkList = value
        End Set
    End Property
    Property IsConvertToPDF As Boolean
    Private _loggedInUserName As String = String.Empty
    Property LoggedInUserName As String
        Get
            Return _loggedInUserName
        End Get
        Set(value As String)
            _loggedInUserName = value
        End Set
    End Property
    Private _loggedInUserId As String = String.Empty
    Property LoggedInUserID As Long
        Get
            Return _loggedInUserId
        End Get
        Set(value As Long)
            _loggedInUserId = value
        End Set
    End Property
    Private _fbGuid As String = String.Empty
    Property FBGuid As String
        Get
            Return _fbGuid
        End Get
        Set(value As String)
            _fbGuid = value
        End Set
    End Property
    Private _visit As String = String.Empty
    Property Visit As String
        Get
            Return _visit
        End Get
        Set(value As String)
            _visit = value
        End Set
    End Property
    Private _visitID As String = String.Empty
    Property VisitID As String
        Get
            Return _visitID
        End Get
        Set(value As String)
            _visitID = value
        End Set
    End Property
    ''' <summary>
    ''' Flags and IDs are copied straight across. The HTML is only searched, not stored, and a
    ''' Nothing document leaves DocumentID at 0.
    ''' </summary>
    Sub New(site As String, html As String, eform As Eform, breaks As Boolean, mode As WebFormViewingMode, dateFormat As String, print As Boolean, document As Document, preview As Boolean, formsPortal As Boolean, formsMenu As Boolean, accessCode As String, pdfPreview As Boolean, projectId As Long, convertToPdf As Boolean, loggedInUserName As String, loggedInUserId As Long, Optional eformVariables As String = "", Optional fbGuid As String = "", Optional Visit As String = "", Optional VisitID As String = "")
        SiteUrl = site
        Layout = eform.WebLayout
        UsageType = eform.UsageType
        PageBreaks = breaks
        ' Each test is a case-insensitive substring search over the whole markup, so text content
        ' matches as well as attributes. For example, break-type="Page" is lowercased and matches
        ' break-type="page, and so does break-type="pagex".
        FormContainsBreaks = html.ToLower.Contains("fbefd-break")
        FormContainsPageBreaks = html.ToLower.Contains("break-type=""page")
        FormContainsCalculation = html.ToLower.Contains("calculation")
        FormContainsSigpad = html.ToLower.Contains("sigpad")
        ViewingMode = mode
        Me.DateFormat = dateFormat
        Me.Print = print
        Me.Preview = preview
        Me.FormsPortal = formsPortal
        Me.FormsMenu = formsMenu
        Me.AccessCode = accessCode
        EformID = eform.EformID
        Me.PdfPreview = pdfPreview
        Me.ProjectID = projectId
        ' ProjectID is assigned on the line above because ParseEformProjectLinks reads
        ' Me.ProjectID to load the project.
        ProjectLinkList = ParseEformProjectLinks(pdfPreview, eform, html, eformVariables)
        IsConvertToPDF = convertToPdf
        Me.LoggedInUserName = loggedInUserName
        Me.LoggedInUserID = loggedInUserId
        Me.FBGuid = fbGuid
        Me.Visit = Visit
        Me.VisitID = VisitID
        If Not IsNothing(document) Then
            DocumentID = document.DocumentID
        End If
    End Sub

    ''' <summary>
    ''' With pdfPreview False this returns an empty list at once. Otherwise it looks up the project,
    ''' selects the project-link nodes in the HTML and resolves each one to a linked project. It
    ''' merges fields that point at the same project into one ProjectLinkData and fills that entry's
    ''' buz list with key values of the files named in eformVariables.
    ''' </summary>
    Private Function ParseEformProjectLinks(pdfPreview As Boolean, eform As Eform, html As String, Optional eformVariables As String = "") As List(Of ProjectLinkData)
        Dim datas As New List(Of ProjectLinkData)
        If Not pdfPreview Then Return datas

        ' The business object is found by walking up from the eform, and every later lookup goes
        ' through it.
        Dim business As JalneVan.Business.BaseBusiness = FBFunctions.FindParent(eform, FBEnumerations.ObjectType.Business)
        'Loading Project to eForm
        Dim projectColl As New ProjectCollection
        projectColl.Filter.ProjectID = Me.ProjectID
        business.GetCollection(projectColl)

        ' When no project matches ProjectID, no link data is built and the empty list is returned.
        If projectColl.Count <= 0 Then Return datas

        Dim eformProject As Project = business.GetObjectItem(FBEnumerations.ObjectType.Project, Me.ProjectID)
        eformProject.Fields.Fill()

        ' Select all project link fields on the form.
        Dim doc = New HtmlAgilityPack.HtmlDocument
        doc.LoadHtml(html)
        ' This is a union of four node kinds: a hidden input named project or a
        ' custom-dropdownlist div directly under a project-link div, a hidden input of class
        ' hiddenProject anywhere inside a table div, and a custom-dropdownlist inside a
        ' project-link table cell. Wrapping the class in spaces matches whole class tokens, so
        ' hiddenProjectX does not count as hiddenProject.
        Dim selectPattern = "
                    //div[@toolboxtype='project-link']/input[@type='hidden' and @name='project']|
                    //div[@toolboxtype='project-link']/div[contains(concat(' ', normalize-space(@class), ' '), ' custom-dropdownlist ')]|
                    //div[@toolboxtype='table']//input[@type='hidden' and contains(concat(' ', normalize-space(@class), ' '), ' hiddenProject ')]|
                    //td[@toolboxtype='project-link']//div[contains(concat(' ', normalize-space(@class), ' '), ' custom-dropdownlist ')]"
        ' HtmlAgilityPack returns Nothing instead of an empty collection when nothing matches,
        ' which is why the check below is needed.
        Dim linkNodes = doc.DocumentNode.SelectNodes(selectPattern)

        ' Serves only as the object GetProjectLinkFiles is called on, and one instance is reused
        ' for every link.
        Dim projectLinkTempField As New Field()

        ' For each project link field, get files to show.
        If linkNodes IsNot Nothing Then

            For Each linkNode In linkNodes
                ' Get the ProjectLinkID/Name of the link node.
                ' This will be checked against the ProjectLinkID of the project link as stored in the project template.
                Dim linkId As String = ""
                ' The data-projectlinkid attribute is preferred, and the value attribute is the
                ' fallback. A node with neither, or with both empty, stops the whole parse with an
                ' FBException.
                If linkNode.Attributes("data-projectlinkid") IsNot Nothing Then
                    linkId = linkNode.Attributes("data-projectlinkid").Value
                End If

                If linkId = "" AndAlso linkNode.Attributes("value") IsNot Nothing Then
                    linkId = linkNode.Attributes("value").Value
                End If

                If linkId = "" Then
                    Throw New FBException("Project Link missing required name or projectlinkid attribute")
                End If

                'Check if linkId is numerical or string name
                Dim projectLinkId As Long
                Dim filterPLColl As New ProjectCollection
                ' A numeric id such as "42" filters projects by ProjectID 42. Any other text
                ' filters by project name.
                If Long.TryParse(linkId, projectLinkId) Then
                    filterPLColl.Filter.ProjectID = projectLinkId
                Else
                    filterPLColl.Filter.Name = linkId

                End If
                business.GetCollection(filterPLColl)
                ' Links that resolve to no project are skipped without error.
                If filterPLColl Is Nothing OrElse filterPLColl.Count = 0 Then Continue For

                ' The first match's ProjectID replaces whatever TryParse produced, so name-based
                ' links end up with a numeric id too.
                projectLinkId = filterPLColl.Item(0).ProjectID

                Dim projectLinkProject As Project
                If Not projectLinkId = 0 Then
                    projectLinkProject = business.GetObjectItem(FBEnumerations.ObjectType.Project, projectLinkId)
                    ' If project is already in list, add the new file to the existing project link data; otherwise,
                    ' create new project link data for the project.
                    Dim data As ProjectLinkData
                    Dim existingDataFound = False
                    ' Several fields can point at the same project, so an existing entry with that
                    ' ProjectId is reused and they share one buz list.
                    For Each d As ProjectLinkData In datas
                        If d.ProjectId = projectLinkProject.ProjectID Then
                            existingDataFound = True
                            data = d
                            Exit For
                        End If
                    Next

                    If Not existingDataFound Then
                        data = New ProjectLinkData()
                        data.ProjectId = projectLinkProject.ProjectID
                        data.ProjectName = projectLinkProject.Name
                        data.buz = New List(Of ProjectLinkKeyValue)
                    End If

                    ' Without submitted variables there are no selections to resolve, so the
                    ' project entry is recorded with an empty buz list.
                    If eformVariables = String.Empty Then
                        ' Files will be added when the user does a selection from the list.
                        If existingDataFound = False Then
                            datas.Add(data)
                        End If
                        Continue For
                    End If

                    ' Get the FieldName
                    Dim parentNode = linkNode.ParentNode
                    Dim fieldName As String
                    ' The field name comes from the parent's name attribute. Failing that, it
                    ' comes from the last select, projectlink-input or projectlink-hiddenInput
                    ' under the parent.
                    If parentNode.Attributes("name") IsNot Nothing Then
                        fieldName = parentNode.Attributes("name").Value
                    Else
                        Dim linkNodes1 = parentNode.SelectNodes("./select|
                                        ./input[contains(concat(' ', normalize-space(@class), ' '), ' projectlink-input ')]|
                                        .//input[contains(concat(' ', normalize-space(@class), ' '), ' projectlink-hiddenInput ')]")
                        fieldName = linkNodes1.LastOrDefault.Attributes("name").Value

                    End If

                    Dim dlcColl As New List(Of Document.FBEFData)
                    ' The variables arrive HTML-encoded, so they are decoded before being read as
                    ' JSON into a list of FBEFData name and value pairs.
                    dlcColl = FBFunctions.DeserializeJsonToObject(System.Web.HttpUtility.HtmlDecode(eformVariables), dlcColl.GetType)
                    ' Table fields match variables on the first two underscore-separated parts of
                    ' the name. For example, FBFIELD3_Table1_Col2 splits into FBFIELD3, Table1 and
                    ' Col2, so a variable named FBFIELD3_Table1_Row4 matches because FBFIELD3 and
                    ' Table1 agree.
                    If fieldName.Contains("FBFIELD") AndAlso fieldName.Contains("Table") Then
                        Dim tabArray = fieldName.Split("_")
                        Dim fieldNameDone As New List(Of String)
                        For Each dlc In dlcColl
                            Dim checkArray = dlc.FieldName.Split("_")
                            If checkArray.Length > 1 Then
                                If tabArray(0) = checkArray(0) AndAlso tabArray(1) = checkArray(1) Then
                                    ' Each variable name is handled once, even if the JSON repeats
                                    ' it.
                                    If Not fieldNameDone.Contains(dlc.FieldName) Then
                                        fieldNameDone.Add(dlc.FieldName)
                                        Dim id = dlc.FieldValue
                                        If String.IsNullOrWhiteSpace(id) Then
                                            ' A blank value skips to the next variable, because
                                            ' Continue For targets the innermost For, the loop
                                            ' over dlcColl.
                                            Continue For
                                        End If

                                        Dim idExists = False
                                        ' A value already present as either the key or its visual
                                        ' form is not looked up again, which keeps buz free of
                                        ' duplicates across fields sharing this project.
                                        For Each keyValue As ProjectLinkKeyValue In data.buz
                                            If keyValue.KeyValue = id _
                                                OrElse keyValue.KeyVisualValue = id Then
                                                idExists = True
                                                Exit For
                                            End If
                                        Next

                                        If idExists = False Then
                                            Using projectLinkFiles As FileCollection = projectLinkTempField.GetProjectLinkFiles(business, projectLinkId, "", True, 1, 1, id, True)
                                                ' In the table branch only the first returned file
                                                ' is kept, one key per row value.
                                                If projectLinkFiles.Count > 0 Then
                                                    Dim plkv As New ProjectLinkKeyValue
                                                    plkv.KeyValue = projectLinkFiles(0).KeyValue
                                                    plkv.KeyVisualValue = projectLinkFiles(0).GetKeyVisualMaskValue()
                                                    data.buz.Add(plkv)
                                                End If
                                            End Using
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' Outside tables only the first variable whose FieldName equals the field
                        ' name is used, because the Exit For below ends the loop after it.
                        For Each dlc In dlcColl
                            If fieldName <> dlc.FieldName Then
                                Continue For
                            End If
                            Dim id = dlc.FieldValue
                            Dim idExists = False
                            For Each keyValue As ProjectLinkKeyValue In data.buz
                                If keyValue.KeyValue = id OrElse keyValue.KeyVisualValue = id Then
                                    idExists = True
                                    Exit For
                                End If
                            Next

                            If idExists = False Then
                                ' In this branch every returned file is added, not just the first.
                                Using projectLinkFiles As FileCollection = projectLinkTempField.GetProjectLinkFiles(business, projectLinkId, id)
                                    If projectLinkFiles.Count > 0 Then

                                        For Each file As File In projectLinkFiles
                                            Dim plkv As New ProjectLinkKeyValue
                                            ' For example, a key O'Neil is stored as O&#39;Neil,
                                            ' and a double quote becomes &#34;.
                                            plkv.KeyValue = file.KeyValue.Replace("""", "&#34;").Replace("'", "&#39;") 'This line of code added to encode file's keyValue
                                            plkv.KeyVisualValue = file.GetKeyVisualMaskValue().Replace("""", "&#34;").Replace("'", "&#39;") 'This line of code added to encode file's keyVisualValue
                                            data.buz.Add(plkv)
                                        Next

                                    End If
                                End Using
                            End If
                            Exit For
                        Next
                    End If

                    ' A new entry is added only now, after its files are collected. An entry that
                    ' already existed is already in datas and was updated in place.
                    If existingDataFound = False Then
                        datas.Add(data)
                    End If
                End If
            Next
        End If
        Return datas

    End Function

End Class
