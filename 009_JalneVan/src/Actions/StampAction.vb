' Places an image stamp, a text stamp or both on the current workflow document. PDF files have
' their page content changed with Aspose.Pdf; other file types get stamp annotations instead.
' ConfigScreen builds a designer control from the private fields, ConfigSave writes the control
' back into those fields, and Execute reads the same fields at run time. For that reason the exact
' strings ConfigSave writes ("User", "Global", "Workflow User", "1" or "", "true"/"false") are the
' values the other methods test. The import and export methods pass requests on to the text term
' and rebind the stored user by name when a diagram moves between projects.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Serialization
Imports JalneVan.Conditions
Imports JalneVan.Core.XMLObjects
Imports System.Web.UI
Imports System.Web.HttpContext

Namespace Actions
''' <summary>
''' The fields hold the designer settings between ConfigSave and Execute. Most are exposed through
''' plain properties so they can be persisted with the action.
''' </summary>
Public Class StampAction
    Inherits JalneVan.Action
    Implements IARR_ExportImport
    Private m_Title As String
    ''' <summary>
    ''' Holds "User", "Global" or "Workflow User" from the type combo. It is empty before the first
    ''' save, and ConfigScreen then shows "User".
    ''' </summary>
    Private m_StampType As String = ""
    ''' <summary>
    ''' Used only for the "User" type. Execute reloads the user by UserID instead of using this
    ''' object directly.
    ''' </summary>
    Private m_User As User = Nothing
    Private m_UserStampName As Stamp = Nothing
    ''' <summary>
    ''' Execute tests this first, so a non-null global stamp wins over a user stamp. The stamp is
    ''' matched by StampID after the global list is reloaded.
    ''' </summary>
    Private m_GlobalStampName As Stamp = Nothing
    ''' <summary>
    ''' Stamp name for the "Workflow User" type, looked up by name among the logged-in user's
    ''' stamps. ConfigSave sets it to Nothing for the User type; VB's &lt;&gt; treats Nothing like
    ''' an empty string, so Execute skips that branch.
    ''' </summary>
    Private m_WFUserStampName As String = String.Empty
    ''' <summary>
    ''' X, Y, width and length serve as the PDF stamp indent and size, or as the annotation
    ''' rectangle. ConfigSave resets all four to zero together.
    ''' </summary>
    Private m_XCoordinate As Integer = 0
    Private m_YCoordinate As Integer = 0
    Private m_StampWidth As Integer = 0
    Private m_StampLength As Integer = 0
    ''' <summary>
    ''' "1" stamps the first page only and "" stamps every page. ConfigSave writes no other value.
    ''' </summary>
    Private m_PageNo As String = "1"
    ''' <summary>
    ''' Shared by every instance of the action. ConfigScreen overwrites it each time it runs.
    ''' </summary>
    Private Shared m_FBBusiness As Business.BaseBusiness
    ''' <summary>
    ''' Optional term whose evaluated text is stamped near the image, or instead of it.
    ''' </summary>
    Private m_StampTextTerm As Term
    ''' <summary>
    ''' Holds "true" or "false". It is empty on a new action, and then Execute skips revisions.
    ''' </summary>
    Private m_SaveRevision As String = ""
    ''' <summary>
    ''' Holds "true" or "false". Only "true" makes Execute render annotations into the page image
    ''' for non-PDF files.
    ''' </summary>
    Private m_BurnIn As String = ""


    Public Property Title As String
        Get
            Return m_Title
        End Get
        Set(ByVal value As String)
            m_Title = value
        End Set
    End Property
    Public Property StampType As String
        Get
            Return m_StampType
        End Get
        Set(ByVal value As String)
            m_StampType = value
        End Set
    End Property
    Public Property User As User
        Get
            Return m_User
        End Get
        Set(ByVal value As User)
            m_User = value
        End Set
    End Property
    Public Property UserStampName As Stamp
        Get
            Return m_UserStampName
        End Get
        Set(ByVal value As Stamp)
            m_UserStampName = value
        End Set
    End Property
    Public Property GlobalStampName As Stamp
        Get
            Return m_GlobalStampName
        End Get
        Set(ByVal value As Stamp)
            m_GlobalStampName = value
        End Set
    End Property
    Public Property WFUserStampName As String
        Get
            Return m_WFUserStampName
        End Get
        Set(ByVal value As String)
            m_WFUserStampName = value
        End Set
    End Property
    Public Property XCoordinate As Integer
        Get
            Return m_XCoordinate
        End Get
        Set(ByVal value As Integer)
            m_XCoordinate = value
        End Set
    End Property
    Public Property YCoordinate As Integer
        Get
            Return m_YCoordinate
        End Get
        Set(ByVal value As Integer)
            m_YCoordinate = value
        End Set
    End Property
    Public Property StampWidth As Integer
        Get
            Return m_StampWidth
        End Get
        Set(ByVal value As Integer)
            m_StampWidth = value
        End Set
    End Property
    Public Property StampLength As Integer
        Get
            Return m_StampLength
        End Get
        Set(ByVal value As Integer)
            m_StampLength = value
        End Set
    End Property
    Public Property PageNo As String
        Get
            Return m_PageNo
        End Get
        Set(ByVal value As String)
            m_PageNo = value
        End Set
    End Property
    Public Shared Property FBBusiness As Business.BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(ByVal value As Business.BaseBusiness)
            m_FBBusiness = value
        End Set
    End Property
    ''' <summary>
    ''' The XmlElement attribute makes XmlSerializer read and write this term through TermSerializer
    ''' rather than the declared Term type.
    ''' </summary>
    <XmlElement(Type:=GetType(TermSerializer))> _
    Public Property StampTextTerm() As Term
        Get
            Return m_StampTextTerm
        End Get
        Set(ByVal value As Term)
            m_StampTextTerm = value
        End Set
    End Property
    Public Property SaveRevision As String
        Get
            Return m_SaveRevision
        End Get
        Set(ByVal value As String)
            m_SaveRevision = value
        End Set
    End Property
    Public Property BurnIn As String
        Get
            Return m_BurnIn
        End Get
        Set(value As String)
            m_BurnIn = value
        End Set
    End Property

    Public STAMP_ERROR As String
    'Format="User:Username:StampName" or "Global:StampName" Or "Workflow User:StampName"
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        Dim sUC As StampUC = UC
        m_Title = sUC.txtDescription.Text
        ' A stamp type must be selected; with no selection, SelectedItem is Nothing and ToString
        ' throws.
        m_StampType = sUC.cmbStampType.SelectedItem.ToString()
        m_UserStampName = CType(sUC.cmbUserStampName.SelectedItem, Stamp)
        m_User = sUC.cmbUser.SelectedItem
        m_GlobalStampName = CType(sUC.cmbGlobalStampName.SelectedItem, Stamp)

        ' Clears the fields of the other two types. Execute picks the global stamp first, then the
        ' user stamp, then the workflow name, so leftover values would choose the wrong stamp.
        If m_StampType = "Global" Then
            m_User = Nothing
            m_UserStampName = Nothing
            m_GlobalStampName = CType(sUC.cmbGlobalStampName.SelectedItem, Stamp)
        ElseIf m_StampType = "Workflow User" Then
            m_User = Nothing
            m_UserStampName = Nothing
            m_GlobalStampName = Nothing
            m_WFUserStampName = sUC.txtWFUserStampName.Text
        Else
            m_GlobalStampName = Nothing
            m_WFUserStampName = Nothing
            m_User = CType(sUC.cmbUser.SelectedItem, User)
            m_UserStampName = CType(sUC.cmbUserStampName.SelectedItem, Stamp)
        End If
        ' Coordinates are kept only when all four boxes have text. For example, X "10", Y "20" and
        ' a blank width leaves all four at zero.
        If sUC.txtXCoordinate.Text <> "" AndAlso sUC.txtYCoordinate.Text <> "" AndAlso sUC.txtLength.Text <> "" AndAlso sUC.txtWidth.Text <> "" Then
            Try
                m_XCoordinate = Convert.ToInt32(sUC.txtXCoordinate.Text)
                m_YCoordinate = Convert.ToInt32(sUC.txtYCoordinate.Text)
                m_StampWidth = Convert.ToInt32(sUC.txtWidth.Text)
                m_StampLength = Convert.ToInt32(sUC.txtLength.Text)
            Catch ex As Exception
                MessageBox.Show("Coordinate values not numerical")
                m_XCoordinate = 0
                m_YCoordinate = 0
                m_StampLength = 0
                m_StampWidth = 0
            End Try
        Else
            m_XCoordinate = 0
            m_YCoordinate = 0
            m_StampLength = 0
            m_StampWidth = 0
        End If

        ' The "page number" radio always stores "1". Any other choice stores "", meaning all
        ' pages.
        If sUC.rdbPageNum.Checked Then
            m_PageNo = "1"
        Else
            m_PageNo = ""
        End If

        m_StampTextTerm = sUC.stampTextTermUC.Term

        ' Booleans are stored as the strings "true" and "false", which ConfigScreen and Execute
        ' compare literally.
        If sUC.chkSaveRev.Checked Then
            m_SaveRevision = "true"
        Else
            m_SaveRevision = "false"
        End If

        If sUC.chkBurnIn.Checked Then
            m_BurnIn = "true"
        Else
            m_BurnIn = "false"
        End If
        Return True
    End Function
    ''' <summary>
    ''' Builds the designer control, loads the user list and the global stamp list, then restores
    ''' the saved settings into the controls. It also stores the context's business object in the
    ''' shared FBBusiness.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        'Code to Populate Dropdown. 
        'Display Members :Username for Users dropdown and Stampname for stamps dropdown
        'Values for both are integer Ids
        Dim uc As New StampUC
        uc.Context = Context
        ' The context is checked before anything below reads Context.Project or Context.Business.
        ValidateContext(ShortDescription)
        FBBusiness = Context.Business

        uc.txtDescription.Text = m_Title
        ' Sets the revision default from the project. The saved "true"/"false" below overrides it
        ' only when one of those values is stored.
        If Context.Project.EnableRevisions = True Then
            uc.chkSaveRev.Enabled = True
            uc.chkSaveRev.Checked = True
        Else
            uc.chkSaveRev.Checked = False
            uc.chkSaveRev.Enabled = False
        End If
        uc.cmbStampType.Items.Add("User")
        uc.cmbStampType.Items.Add("Global")
        uc.cmbStampType.Items.Add("Workflow User")

        If m_StampType IsNot Nothing AndAlso m_StampType <> "" Then
            uc.cmbStampType.Text = m_StampType
        Else
            uc.cmbStampType.Text = "User"
        End If
        ' Fill must run before the loop, or the collection may not hold current users.
        Context.Business.Users.Fill()
        For Each oUser As User In Context.Business.Users
            uc.cmbUser.Items.Add(oUser)
        Next
        uc.cmbUser.DisplayMember = "DisplayName"
        uc.cmbUser.ValueMember = "UserID"

        ' A UserID filter of 0 is what both this method and Execute use to load the global
        ' (non-user) stamps.
        Context.Business.Stamps.Filter.UserID = 0
        Context.Business.Stamps.Fill()
        For Each oGlStamp As Stamp In Context.Business.Stamps
            uc.cmbGlobalStampName.Items.Add(oGlStamp)
        Next
        uc.cmbGlobalStampName.DisplayMember = "Name"
        uc.cmbGlobalStampName.ValueMember = "StampID"

        ' Saved choices are restored by setting combo text. The user is looked up again by UserID
        ' so the text matches the current display name, and that user's stamps are loaded with a
        ' filter on the same ID.
        If m_StampType = "User" Then
            If Not m_User Is Nothing Then
                Dim nUser As User = Context.Business.Users.FindUser(m_User.UserID)
                If Not nUser Is Nothing Then
                    uc.cmbUser.Text = nUser.DisplayName
                    nUser.Stamps.Filter.UserID = nUser.UserID
                    nUser.Stamps.Fill()
                    If Not m_UserStampName Is Nothing Then
                        uc.cmbUserStampName.Text = m_UserStampName.Name
                    End If
                End If
            End If
        ElseIf m_StampType = "Workflow User" Then
            uc.txtWFUserStampName.Text = m_WFUserStampName
        Else
            If Not m_GlobalStampName Is Nothing Then
                uc.cmbGlobalStampName.Text = m_GlobalStampName.Name
            End If
        End If

        ' Zero values, including the reset after bad input, show as "0" in the boxes.
        uc.txtXCoordinate.Text = Convert.ToString(m_XCoordinate)
        uc.txtYCoordinate.Text = Convert.ToString(m_YCoordinate)
        uc.txtLength.Text = Convert.ToString(m_StampLength)
        uc.txtWidth.Text = Convert.ToString(m_StampWidth)

        ' An empty page value selects "all pages"; any other stored value selects the page-number
        ' option.
        If m_PageNo = "" Then
            uc.rdbAllPage.Checked = True
        Else
            uc.rdbPageNum.Checked = True
        End If

        uc.stampTextTermUC.Context = Context
        uc.stampTextTermUC.Term = m_StampTextTerm

        ' Checks "true" and "false" separately so that an empty value keeps the project-based
        ' default set above.
        If m_SaveRevision = "true" Then
            uc.chkSaveRev.Checked = True
        End If
        If m_SaveRevision = "false" Then
            uc.chkSaveRev.Checked = False
        End If

        If m_BurnIn = "true" Then
            uc.chkBurnIn.Checked = True
        Else
            uc.chkBurnIn.Checked = False
        End If
        Return uc
    End Function
    ''' <summary>
    ''' Applies the chosen stamp to Context.Document. It returns Normal whenever it finishes,
    ''' including when the file is HTML, no stamp is configured, or the stamp is not found. Failures
    ''' surface as exceptions.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult
        ValidateContext(ShortDescription)
        ' A missing file stops the action before the document is read.
        If Context.File Is Nothing Then
            Throw New Exception("Action Error-Template Action: File is Null")
        End If

        Try
            ' Only an extension that is exactly HTM or HTML, in any case, skips stamping.
            If Not New String() {"HTM", "HTML"}.Contains(Context.Document.Extension.ToUpper()) Then 'Stamps do not work on HTML files
                Dim oStamp As Stamp = Nothing
                Dim stampPDFText As String = String.Empty


                ' The term is evaluated once, before any branch, so the PDF and annotation paths
                ' both use the same text.
                If Not m_StampTextTerm Is Nothing Then
                    m_StampTextTerm.Context = Context
                    stampPDFText = m_StampTextTerm.Evaluate(Nothing).ToString()
                End If
                ' Stamp choice order: global by StampID, then the chosen user's stamp by StampID,
                ' then the logged-in user's stamp by name.
                If Not m_GlobalStampName Is Nothing Then
                    Context.Business.Stamps.Filter.UserID = 0
                    Context.Business.Stamps.Fill()
                    oStamp = Context.Business.Stamps.FindStamp(m_GlobalStampName.StampID)
                ElseIf Not m_UserStampName Is Nothing Then
                    ' m_User is expected to be set whenever m_UserStampName is; ConfigSave assigns
                    ' both in the same branch.
                    Context.Business.Users.Fill()
                    Dim su As User = Context.Business.Users.FindUser(m_User.UserID)
                    If su IsNot Nothing Then
                        su.Stamps.Fill()
                        oStamp = su.Stamps.FindStamp(m_UserStampName.StampID)
                    End If
                Else
                    If m_WFUserStampName <> String.Empty Then
                        Context.Business.LoggedInUser.Stamps.Fill()
                        ' The name lookup runs only when the logged-in user has at least one
                        ' stamp, so oStamp stays Nothing otherwise.
                        If Context.Business.LoggedInUser.Stamps.Count > 0 Then
                            oStamp = Context.Business.LoggedInUser.Stamps.FindStamp(m_WFUserStampName)
                        End If
                    Else
                        ' With no global, user or workflow stamp configured, the action does
                        ' nothing and continues routing.
                        Return FBEnumerations.RoutingRuleResult.Normal
                    End If
                End If
                ' A missing stamp is reported through two dictionary entries instead of an
                ' exception. The document is left unchanged and Normal is returned.
                If oStamp Is Nothing Then
                    Context.Dictionary("FBSTAMP_WFACTION_ERROR") = "Could Not Find Stamp"
                    Context.Dictionary("STAMP_ERROR") = "Could not find stamp for current user"
                Else
                    ' The comparison is exact and case-sensitive, so an extension such as "pdf"
                    ' takes the annotation branch below.
                    If Context.Document.Extension = "PDF" Then
                        oStamp.PopulateStamp() 'Populates Image Binary Data
                        Context.Document.PopulateDocument(True)
                        Dim oDoc As Document = Context.Document
                        Context.Business.WireObject(oDoc)
                        Dim ms As MemoryStream
                        ' The Aspose license is set from an embedded resource before any
                        ' Aspose.Pdf object is created.
                        Dim buffer As Byte() = My.Resources.Aspose_Total
                        Dim aspLicense As Aspose.Pdf.License = New Aspose.Pdf.License
                        ms = New MemoryStream(buffer)
                        aspLicense.SetLicense(ms)
                        ' If the stamp has image bytes, the image is stamped, with optional text.
                        ' Otherwise only text and the optional date are stamped.
                        If Not oStamp.BinaryData Is Nothing Then
                            Dim pdfDoc As Aspose.Pdf.Document
                            Dim msDoc As New MemoryStream(oDoc.BinaryData)
                            pdfDoc = New Aspose.Pdf.Document(msDoc)
                            Dim msStamp As New MemoryStream(oStamp.BinaryData) ' Get image
                            Dim asImgStamp1 As New Aspose.Pdf.ImageStamp(msStamp) 'Add PDF Image Stamp
                            asImgStamp1.XIndent = m_XCoordinate 'Set Stamp Image Coordinates
                            asImgStamp1.YIndent = m_YCoordinate
                            asImgStamp1.Width = m_StampWidth 'Set Stamp Image Size
                            asImgStamp1.Height = m_StampLength

                            'Add Text Stamp to PDF
                            Dim asTxtStamp As Aspose.Pdf.TextStamp = Nothing
                            If Not stampPDFText = String.Empty Then
                                ' Line breaks are replaced with spaces because a text stamp holds
                                ' one line.
                                asTxtStamp = New Aspose.Pdf.TextStamp(stampPDFText.Replace(vbCrLf, " ")) 'Add PDF Text Stamp
                                asTxtStamp.XIndent = m_XCoordinate 'Set Stamp Text Coordinates
                                ' The text YIndent is the image's YIndent minus 10. For example, Y
                                ' 100 puts the text at 90.
                                asTxtStamp.YIndent = m_YCoordinate - 10
                            End If

                            If m_PageNo <> "" Then
                                ' Convert.ToInt16("1") gives 1, and Aspose page indexes start at
                                ' 1, so Item(1) is the first page. A document with no pages fails
                                ' this check and throws.
                                If pdfDoc.Pages.Count >= Convert.ToInt16(m_PageNo) Then
                                    pdfDoc.Pages.Item(Convert.ToInt16(m_PageNo)).AddStamp(asImgStamp1) 'Add PDF Image Stamp on specific Page Number
                                    If Not asTxtStamp Is Nothing Then
                                        pdfDoc.Pages.Item(Convert.ToInt16(m_PageNo)).AddStamp(asTxtStamp)  'Add PDF Text Stamp on specific Page Number
                                    End If
                                Else
                                    Throw New Exception("Error: Page Reference no. should not be greater than total PDF Pages.")
                                End If
                            Else
                                ' The same stamp objects are added to each page in turn.
                                For Each oPdfPage As Aspose.Pdf.Page In pdfDoc.Pages
                                    oPdfPage.AddStamp(asImgStamp1) 'Add PDF Image Stamp on all Pages
                                    If Not asTxtStamp Is Nothing Then
                                        oPdfPage.AddStamp(asTxtStamp)  'Add PDF Text Stamp on all Pages
                                    End If
                                Next
                            End If
                            ' The stamped PDF is saved to memory and replaces the document bytes
                            ' before the revision style is chosen.
                            Dim fileStream1 As New MemoryStream
                            pdfDoc.Save(fileStream1)
                            oDoc.BinaryData = fileStream1.ToArray

                            ' Any value other than "true", including empty, saves without creating
                            ' a revision.
                            If m_SaveRevision = "true" Then
                                oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision
                            Else
                                oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                            End If
                            oDoc.save()
                        Else
                            Dim _stream As New MemoryStream(oDoc.BinaryData)
                            Dim pdfOrigDocument As New Aspose.Pdf.Document(_stream)

                            Dim asTxtStamp As Aspose.Pdf.TextStamp = Nothing
                            ' With text and the stamp's date option on, the text is followed by a
                            ' space and DateTime.Now in the current culture's format, as in
                            ' "Approved 1/2/2024 3:04:05 PM".
                            If Not stampPDFText Is Nothing AndAlso stampPDFText <> "" Then
                                If oStamp.DateStamp = True Then
                                    asTxtStamp = New Aspose.Pdf.TextStamp(stampPDFText.Replace(vbCrLf, " ") + " " + DateTime.Now.ToString) 'Add PDF Text Stamp with Date
                                Else
                                    asTxtStamp = New Aspose.Pdf.TextStamp(stampPDFText.Replace(vbCrLf, " ")) 'Add PDF Text Stamp
                                End If

                            ElseIf oStamp.DateStamp = True Then
                                asTxtStamp = New Aspose.Pdf.TextStamp(DateTime.Now.ToString)
                            End If
                            ' If neither text nor a date applies, nothing is stamped and the
                            ' document is not saved.
                            If Not asTxtStamp Is Nothing Then
                                asTxtStamp.XIndent = m_XCoordinate 'Set Stamp Text Coordinates
                                asTxtStamp.YIndent = m_YCoordinate - 10
                                ' Background False places the text above the page content instead
                                ' of behind it.
                                asTxtStamp.Background = False

                                If m_PageNo <> "" Then
                                    If pdfOrigDocument.Pages.Count >= Convert.ToInt16(m_PageNo) Then
                                        pdfOrigDocument.Pages.Item(Convert.ToInt16(m_PageNo)).AddStamp(asTxtStamp) 'Add PDF Text Stamp on specific Page Number
                                    Else
                                        Throw New Exception("Error: Page Reference no. should not be greater than total PDF Pages.")
                                    End If
                                Else
                                    For Each oPdfPage As Aspose.Pdf.Page In pdfOrigDocument.Pages
                                        oPdfPage.AddStamp(asTxtStamp)  'Add PDF Text Stamp on all Pages
                                    Next
                                End If
                                Dim fileStream As New MemoryStream
                                pdfOrigDocument.Save(fileStream)
                                oDoc.BinaryData = fileStream.ToArray

                                If m_SaveRevision = "true" Then
                                    oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision
                                Else
                                    oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                                End If
                                oDoc.save()
                            End If
                        End If
                        ' The alert is registered only while running inside an ASP.NET Page
                        ' request. Elsewhere, such as in a service or the designer, nothing is
                        ' shown.
                        Dim webContext As System.Web.HttpContext = System.Web.HttpContext.Current
                        If webContext IsNot Nothing Then
                            Dim currentPage As System.Web.UI.Page = TryCast(webContext.CurrentHandler, System.Web.UI.Page)
                            If currentPage IsNot Nothing Then
                                Dim scriptManager1 As ScriptManager = ScriptManager.GetCurrent(currentPage)
                                ScriptManager.RegisterStartupScript(currentPage, currentPage.[GetType](), "alert", "alert('Reopen viewer to view stamp');", True)
                            End If
                        End If
                    Else
                        ' Non-PDF path: the stamp image becomes an annotation instead of being
                        ' written into the file content.
                        oStamp.PopulateStamp()
                        'Load Annotations
                        Dim fbAnnotation As New Annotation
                        fbAnnotation.Type = FBEnumerations.AnnoType.Stamp
                        fbAnnotation.BinaryData = oStamp.BinaryData
                        ' Rectangle takes x, y, width and height, so m_StampLength is used as the
                        ' height.
                        fbAnnotation.Position = New Rectangle(m_XCoordinate, m_YCoordinate, m_StampWidth, m_StampLength)

                        Dim oDoc As Document = Context.Document
                        ' The document is wired to the business object and fully loaded before its
                        ' annotation collection is changed.
                        Context.Business.WireObject(oDoc)
                        oDoc.PopulateDocument(True)
                        oDoc.Annotations.Add(fbAnnotation)

                        ' Each annotation is saved as soon as it is added. The burn-in step relies
                        ' on this, because it deletes only annotations whose AnnotationID is above
                        ' zero.
                        FBEvent_SaveStamp(fbAnnotation, oDoc)

                        If Not stampPDFText Is Nothing Then
                            If stampPDFText <> "" Then
                                Dim newAnnotation As New Annotation
                                newAnnotation.Type = FBEnumerations.AnnoType.Text
                                newAnnotation.Text = stampPDFText.Replace(vbCrLf, " ")
                                newAnnotation.Font = New Annotation.FBFontType("Arial", 20, FBEnumerations.AnnoFontStyle.Bold)
                                ' The text sits 10 units below the image's bottom edge in a fixed
                                ' 100 by 100 box. For example, Y 50 and length 40 give a top of
                                ' 100.
                                newAnnotation.Position = New Rectangle(m_XCoordinate, m_YCoordinate + m_StampLength + 10, 100, 100)

                                oDoc.Annotations.Add(newAnnotation)
                                FBEvent_SaveStamp(newAnnotation, oDoc)
                            End If

                        End If

                        ' Burn-in renders every annotation into the page image, then deletes the
                        ' saved annotations so they are not drawn twice.
                        If m_BurnIn = "true" Then
                            ' Collects the IDs of all annotations on the document, including ones
                            ' that existed before this action.
                            Dim arrList As Long() = (From x As Annotation In oDoc.Annotations Select x.AnnotationID).ToArray
                            Dim bm As Bitmap = oDoc.GetBITMAP(True, True, arrList)
                            oDoc.SetBITMAP(bm)
                            For Each oAnno As Annotation In oDoc.Annotations
                                If oAnno.AnnotationID > 0 Then
                                    oAnno.Delete()
                                End If
                            Next

                            ' The full text is cleared in a save limited to full text, before the
                            ' final save below writes the document with the revision style.
                            oDoc.FullText = ""
                            oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.FullTextOnly
                            oDoc.Save()

                        End If
                        ' This save runs whether or not burn-in happened. Only "true" creates a
                        ' revision.
                        If m_SaveRevision = "true" Then
                            oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.CreateRevision
                        Else
                            oDoc.SaveStyle = FBEnumerations.DocumentSaveStyle.SkipRevision
                        End If
                        oDoc.Save()
                    End If
                End If
            Else
                Return FBEnumerations.RoutingRuleResult.Normal
            End If

        Catch ex As Exception
            ' Only the message is kept. The original exception type and stack trace are not passed
            ' on.
            Throw New Exception(ex.Message.ToString)

        End Try
        Return FBEnumerations.RoutingRuleResult.Normal
    End Function
    ''' <summary>
    ''' Saves one annotation, then syncs the document's annotation collection. A failure is rethrown
    ''' with only its message.
    ''' </summary>
    Public Sub FBEvent_SaveStamp(ByVal FBAnnotation As Annotation, ByVal FBDocument As Document)
        Try
            FBAnnotation.Save()
            FBDocument.Annotations.Sync()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_StampAction

        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Stamp your documents using this template"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Stamp"
        End Get
    End Property

    ''' <summary>
    ''' Always returns True; the settings are not checked here.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Passes the export request to the text term only when that term also implements
    ''' IARR_ExportImport, after giving it this action's context.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        If (m_StampTextTerm IsNot Nothing) AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_StampTextTerm.GetType) Then
            m_StampTextTerm.Context = Context
            DirectCast(m_StampTextTerm, IARR_ExportImport).ExportRequest()
        End If
    End Sub

    ''' <summary>
    ''' Passes the import request to the text term first, then rebinds m_User by name in the current
    ''' project. When that fails, it adds an error line item for the import dialog to resolve.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
        If (m_StampTextTerm IsNot Nothing) AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_StampTextTerm.GetType) Then
            m_StampTextTerm.Context = Context
            DirectCast(m_StampTextTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
        End If
        Dim tmp_User As User = Nothing
        ' A user with an empty name is left as it is and produces no line item.
        If (m_User IsNot Nothing) AndAlso (m_User.Name <> "") Then
            Context.Project.Groups.Fill()
            ' Every group is searched and a later match overwrites an earlier one, so the user
            ' comes from the last group that has that name.
            For Each g As Group In Context.Project.Groups
                g.Users.Filter.Name = m_User.Name
                g.Users.Fill()
                If g.Users.Count > 0 Then
                    tmp_User = g.Users(0)
                    If tmp_User IsNot Nothing Then
                        m_User = tmp_User
                    End If
                End If
            Next

            ' If no project group has the name, all users are searched. A user found outside the
            ' project gives NameNotValid; no match gives CouldNotFindName.
            If tmp_User Is Nothing Then
                Dim my_User_Collection As New UserCollection
                my_User_Collection.Filter.Name = m_User.Name
                Context.Business.GetCollection(my_User_Collection)
                If my_User_Collection.Count > 0 Then
                    tmp_User = my_User_Collection(0)
                    If tmp_User IsNot Nothing Then
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem( _
                        String.Format("User ""{0}"" is not in current project", m_User.Name), _
                        DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.NameNotValid, di_Guid, m_User.Name, Context.Business.LoggedInUser.Admin))
                    Else
                        lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem( _
                        String.Format("Could not find User ""{0}""", m_User.Name), _
                        DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.CouldNotFindName, di_Guid, m_User.Name, Context.Business.LoggedInUser.Admin))
                    End If
                Else
                    lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem( _
                    String.Format("Could not find User ""{0}""", m_User.Name), _
                    DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.CouldNotFindName, di_Guid, m_User.Name, Context.Business.LoggedInUser.Admin))

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the user's choice from the import dialog. ResolvedID 0 means nothing was chosen, so
    ''' the line item is ignored.
    ''' </summary>
    Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If (m_StampTextTerm IsNot Nothing) AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_StampTextTerm.GetType) Then
            m_StampTextTerm.Context = Context
            DirectCast(m_StampTextTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
        End If
        If lineItem.ResolvedID <> 0 Then
            If lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.CouldNotFindName Or _
            lineItem.ErrType = DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.NameNotValid Then
                If m_User IsNot Nothing Then
                    Dim fb_User As User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, lineItem.ResolvedID)
                    ' m_User is replaced only when IsMeCheck confirms the line item refers to this
                    ' action's stored user name.
                    If lineItem.IsMeCheck(lineItem.ErrType, m_User.Name) = True Then
                        m_User = fb_User
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
