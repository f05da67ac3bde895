''' <summary>
''' An electronic form of a project: its definition (BinaryData, HTML for web forms), where it is used and its revision.
''' </summary>
<Serializable()>
Public Class Eform
    Inherits Base

    ''' <summary>
    ''' Each field starts at an empty or zero value. Setting a field through its property also marks
    ''' the object as edited.
    ''' </summary>
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    Private m_Divider As String = String.Empty
    Private m_Extension As String = String.Empty
    Private m_ExtraData As String = String.Empty
    ''' <summary>
    ''' The string literal is converted to a Date at construction, so an unsaved form reports that
    ''' fixed day as its change date.
    ''' </summary>
    Private m_DateChanged As Date = "1990/01/01"
    Private m_Separator As String = String.Empty
    Private m_DetailEFormID As Long = 0
    Private m_DetailEFormName As String = String.Empty
    Private m_Hidden As Boolean = False
    Private m_InFormsMenu As Boolean = False
    Private m_ShareData As Boolean = False
    ''' <summary>
    ''' The enum fields have no initializer, so they start at the enum's zero member.
    ''' </summary>
    Private m_UsageType As FBEnumerations.EformUsageType
    Private m_WebLayout As FBEnumerations.EformWebLayout
    Private m_Portal As Boolean = False
    Private m_Type As FBEnumerations.EformType
    Private m_IsWeb As Boolean = False
    Private m_SecurityMode As FBEnumerations.PortalSecurityMode
    Private m_RelSubmissionFormID As Integer = 0
    Private m_UseEformName As Boolean = False
    Private m_CreateFileOnly As Boolean = False
    Private m_OverwriteIndex As Boolean = False
    Private m_Status As FBEnumerations.EformStatus
    Private m_IsJalneVanUser As Boolean = False
    Private m_SuccessPageFormID As Integer = 0
    Private m_MajorVersion As Integer = 0
    Private m_MinorVersion As Integer = 0
    Private m_Published As Integer = 0
    Private m_Notes As String = String.Empty
    Private m_RevisionParentID As Long = 0
    Private m_CurrentDocs As Integer = 0
    Private m_OfflineEnabled As Boolean = False
    ''' <summary>
    ''' Stays Nothing until PopulateEform, LoadFromDisk or the setter fills it. GetWebView loads it
    ''' on demand.
    ''' </summary>
    Private m_BinaryData As Byte()

    ''' <summary>
    ''' The identifier lives in the base class's m_ObjectID, so EformID and the base object ID are
    ''' one value.
    ''' </summary>
    Public Property EformID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' Only NoChange is raised to Edit. Any other sync state already set on the object is
            ' kept, so editing a property does not downgrade it.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Divider() As String
        Get
            Return m_Divider
        End Get
        Set(ByVal Value As String)
            m_Divider = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(ByVal Value As String)
            m_Extension = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ExtraData() As String
        Get
            Return m_ExtraData
        End Get
        Set(ByVal Value As String)
            m_ExtraData = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property DateChanged() As Date
        Get
            Return m_DateChanged
        End Get
        Set(ByVal Value As Date)
            m_DateChanged = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Separator() As String
        Get
            Return m_Separator
        End Get
        Set(ByVal Value As String)
            m_Separator = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property DetailEFormID() As Long
        Get
            Return m_DetailEFormID
        End Get
        Set(ByVal Value As Long)
            m_DetailEFormID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property DetailEFormName() As String
        Get
            Return m_DetailEFormName
        End Get
        Set(ByVal Value As String)
            m_DetailEFormName = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return m_Hidden
        End Get
        Set(ByVal Value As Boolean)
            m_Hidden = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property InFormsMenu() As Boolean
        Get
            Return m_InFormsMenu
        End Get
        Set(ByVal Value As Boolean)
            m_InFormsMenu = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property ShareData() As Boolean
        Get
            Return m_ShareData
        End Get
        Set(ByVal Value As Boolean)
            m_ShareData = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property UsageType() As FBEnumerations.EformUsageType
        Get
            Return m_UsageType
        End Get
        Set(ByVal Value As FBEnumerations.EformUsageType)
            m_UsageType = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property WebLayout() As FBEnumerations.EformWebLayout
        Get
            Return m_WebLayout
        End Get
        Set(ByVal Value As FBEnumerations.EformWebLayout)
            m_WebLayout = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Portal() As Boolean
        Get
            Return m_Portal
        End Get
        Set(ByVal Value As Boolean)
            m_Portal = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Type() As FBEnumerations.EformType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As FBEnumerations.EformType)
            m_Type = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property IsWeb() As Boolean
        Get
            Return m_IsWeb
        End Get
        Set(ByVal Value As Boolean)
            m_IsWeb = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property SecurityMode() As FBEnumerations.PortalSecurityMode
        Get
            Return m_SecurityMode
        End Get
        Set(ByVal Value As FBEnumerations.PortalSecurityMode)
            m_SecurityMode = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property RelSubmissionFormID() As Integer
        Get
            Return m_RelSubmissionFormID
        End Get
        Set(ByVal Value As Integer)
            m_RelSubmissionFormID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property UseEformName() As Boolean
        Get
            Return m_UseEformName
        End Get
        Set(ByVal Value As Boolean)
            m_UseEformName = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property CreateFileOnly() As Boolean
        Get
            Return m_CreateFileOnly
        End Get
        Set(ByVal Value As Boolean)
            m_CreateFileOnly = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property OverwriteIndex() As Boolean
        Get
            Return m_OverwriteIndex
        End Get
        Set(ByVal Value As Boolean)
            m_OverwriteIndex = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Status() As FBEnumerations.EformStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.EformStatus)
            m_Status = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property IsJalneVanUser() As Boolean
        Get
            Return m_IsJalneVanUser
        End Get
        Set(ByVal Value As Boolean)
            m_IsJalneVanUser = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property SuccessPageFormID() As Integer
        Get
            Return m_SuccessPageFormID
        End Get
        Set(ByVal Value As Integer)
            m_SuccessPageFormID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property MajorVersion() As Integer
        Get
            Return m_MajorVersion
        End Get
        Set(ByVal Value As Integer)
            m_MajorVersion = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property MinorVersion() As Integer
        Get
            Return m_MinorVersion
        End Get
        Set(ByVal Value As Integer)
            m_MinorVersion = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Published() As Integer
        Get
            Return m_Published
        End Get
        Set(ByVal Value As Integer)
            m_Published = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property RevisionParentID() As Long
        Get
            Return m_RevisionParentID
        End Get
        Set(ByVal Value As Long)
            m_RevisionParentID = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property CurrentDocs() As Integer
        Get
            Return m_CurrentDocs
        End Get
        Set(ByVal Value As Integer)
            m_CurrentDocs = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property OfflineEnabled() As Boolean
        Get
            Return m_OfflineEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_OfflineEnabled = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    Public Property BinaryData() As Byte()
        Get
            Return m_BinaryData
        End Get
        Set(ByVal Value As Byte())
            m_BinaryData = Value
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
        End Set
    End Property

    ''' <summary>
    ''' Groups are left out of both binary and XML serialization. Field initializers do not run
    ''' during binary deserialization, so after it this field is Nothing.
    ''' </summary>
    <NonSerialized()> <Xml.Serialization.XmlIgnore()> Private m_Groups As New EFormGroupCollection
    ''' <summary>
    ''' Unlike the other properties, replacing the group collection does not touch the sync flag.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property Groups() As EFormGroupCollection
        Get
            Return m_Groups
        End Get
        Set(ByVal value As EFormGroupCollection)
            m_Groups = value
        End Set
    End Property

    ''' <summary>
    ''' Groups is passed to WireCollection before the base class wires its own collections.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(Me.Groups)
        MyBase.WireCollections()
    End Sub

    ''' <summary>
    ''' Loads the form definition from the data object into BinaryData.
    ''' </summary>
    Public Function PopulateEform() As Boolean
        Try
            ' The field is written directly rather than through BinaryData, so loading a stored
            ' definition does not mark the form as edited.
            m_BinaryData = GetByteData(Me, 0, 0)
        Catch ex As Exception
            ' Any failure while reading the data is rethrown as Document_Load_Error, with the
            ' original exception inside.
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex)
        End Try
        ' A read that returns Nothing without throwing gives False.
        Return m_BinaryData IsNot Nothing
    End Function

    ''' <summary>
    ''' Writes BinaryData to outPath. ParentBusiness, when given, is the business object whose AD setting
    ''' decides whether the write runs under the process identity; otherwise it is looked up.
    ''' </summary>
    Public Function SaveToDisk(ByVal outPath As String, ByVal ParentBusiness As Business.BaseBusiness) As Boolean
        ' Checked first, so nothing is looked up or written when there is no definition.
        If BinaryData Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Error saving form to disk. Binary data is undefined."))
        Try
            ' Any error during the parent lookup is swallowed. ParentBusiness then stays Nothing
            ' and the write runs without the identity switch.
            If ParentBusiness Is Nothing Then ParentBusiness = TryCast(FBFunctions.FindParent(Me, FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        Catch ex As Exception
        End Try
        Try
            Dim Disk As New JalneVan.FBIO.Disk
            If ParentBusiness IsNot Nothing AndAlso ParentBusiness.IsADEnabled Then
                ' Passing IntPtr.Zero to Impersonate drops any current impersonation. Disposing
                ' the context at End Using restores the caller's identity, even when PutData
                ' throws.
                Using Ctx As Security.Principal.WindowsImpersonationContext = Security.Principal.WindowsIdentity.Impersonate(IntPtr.Zero)
                    Disk.PutData(outPath, BinaryData, 0)
                End Using
            Else
                Disk.PutData(outPath, BinaryData, 0)
            End If
            Return True
        Catch ex As Exception
            ' Write failures are wrapped together with ParentBusiness, which may be Nothing here.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, ParentBusiness)
        End Try
    End Function

    Public Function LoadFromDisk(ByVal inPath As String) As Boolean
        ' Checked before reading so a missing file produces a message that names the path.
        If Not My.Computer.FileSystem.FileExists(inPath) Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Form not found at path " & inPath))
        Try
            ' This goes through the property setter, unlike PopulateEform, so loading from disk
            ' marks an unchanged form as edited.
            Me.BinaryData = (New JalneVan.FBIO.Disk).GetData(inPath, 0, 0)
            Return True
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Document_Load_Error, ex)
        End Try
    End Function

    ''' <summary>
    ''' The HTML of this web form with the form data of document DocumentID filled in: each input,
    ''' select or text area whose name (or id) is a field name gets that field's value. Dates are
    ''' written with DateFormat when one is given. ReadOnlyView marks every control read-only.
    ''' </summary>
    Public Function GetWebView(ByVal DocumentID As Long, ByVal PostURL As String, ByVal AccessCode As String, ByVal IsPortal As Boolean, ByVal IsMobile As Boolean,
                               ByVal DateFormat As String, ByVal IsDesign As Boolean, ByVal IsPrint As Boolean, ByVal IsOffline As Boolean, ByVal ReadOnlyView As Boolean) As String
        ' A second check follows because PopulateEform can leave BinaryData as Nothing without
        ' throwing.
        If BinaryData Is Nothing Then PopulateEform()
        If BinaryData Is Nothing Then Return String.Empty
        Dim html As New HtmlAgilityPack.HtmlDocument
        ' The stored definition is read as UTF-8 text.
        html.LoadHtml(System.Text.Encoding.UTF8.GetString(BinaryData))

        ' Field names match control names without regard to case. If two data rows share a field
        ' name, the later row's value wins.
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' With DocumentID 0 or less no values are loaded. The form then comes back changed only by
        ' PostURL and ReadOnlyView.
        If DocumentID > 0 Then
            Dim data As New EformDataCollection
            data.m_Parent = Me
            data.Filter.DocumentID = DocumentID
            data.Fill()
            For Each ed As EformData In data
                Dim v As String = ed.FieldValue
                ' Every lowercase m in the format becomes M, so "dd/mm/yyyy" is applied as
                ' "dd/MM/yyyy". Values that pass IsNumeric are left as typed, even when IsDate
                ' also accepts them.
                If Not String.IsNullOrEmpty(DateFormat) AndAlso IsDate(v) AndAlso Not IsNumeric(v) Then v = CDate(v).ToString(DateFormat.Replace("m", "M"))
                values(ed.FieldName) = v
            Next
        End If

        ' SelectNodes returns Nothing rather than an empty collection when nothing matches, which
        ' is why the result is checked.
        Dim controls = html.DocumentNode.SelectNodes("//input|//select|//textarea")
        If controls IsNot Nothing Then
            For Each ctl As HtmlAgilityPack.HtmlNode In controls
                ' The name attribute wins over id. A control with neither attribute gets no value.
                Dim key As String = ctl.GetAttributeValue("name", ctl.GetAttributeValue("id", String.Empty))
                If key <> String.Empty AndAlso values.ContainsKey(key) Then
                    Select Case ctl.Name.ToLower
                        Case "textarea"
                            ' The value is entitized so text containing < or & shows as text
                            ' instead of becoming markup.
                            ctl.InnerHtml = HtmlAgilityPack.HtmlEntity.Entitize(values(key))
                        Case "select"
                            For Each opt As HtmlAgilityPack.HtmlNode In ctl.Elements("option")
                                ' An option without a value attribute is compared by its inner
                                ' text. The comparison is case-sensitive, and non-matching options
                                ' lose any earlier selection.
                                If opt.GetAttributeValue("value", opt.InnerText) = values(key) Then opt.SetAttributeValue("selected", "selected") Else opt.Attributes.Remove("selected")
                            Next
                        Case Else
                            Dim kind As String = ctl.GetAttributeValue("type", "text").ToLower
                            If kind = "checkbox" OrElse kind = "radio" Then
                                ' Example: a checkbox with value "Y" is checked for a stored "Y".
                                ' A checkbox is also checked for "true" in any case or "1",
                                ' whatever its value. A radio button is checked only on an exact
                                ' value match.
                                Dim isOn As Boolean = (ctl.GetAttributeValue("value", "on") = values(key)) OrElse (kind = "checkbox" AndAlso (values(key).ToUpper = "TRUE" OrElse values(key) = "1"))
                                If isOn Then ctl.SetAttributeValue("checked", "checked") Else ctl.Attributes.Remove("checked")
                            Else
                                ' Text, hidden and every other input type get the stored value in
                                ' their value attribute.
                                ctl.SetAttributeValue("value", values(key))
                            End If
                    End Select
                End If
                ' Applied to every control, including those that received no value. Browsers do
                ' not submit disabled controls.
                If ReadOnlyView Then ctl.SetAttributeValue("disabled", "disabled")
            Next
        End If
        If Not String.IsNullOrEmpty(PostURL) Then
            ' Every form in the page posts to PostURL, replacing any action it had.
            For Each frm As HtmlAgilityPack.HtmlNode In html.DocumentNode.Descendants("form")
                frm.SetAttributeValue("action", PostURL)
            Next
        End If
        Return html.DocumentNode.OuterHtml
    End Function

    ''' <summary>
    ''' A PDF of the text of the given form HTML (tags removed, one text line per block element),
    ''' 60 lines to an A4 page in Helvetica 10 pt.
    ''' </summary>
    Public Function ConvertEformToPDF(ByVal Html As String) As Byte()
        Dim doc As New HtmlAgilityPack.HtmlDocument
        doc.LoadHtml(If(Html, String.Empty))
        ' The node list is snapshotted with ToList so removing and inserting nodes during the loop
        ' does not disturb the iteration.
        For Each n As HtmlAgilityPack.HtmlNode In doc.DocumentNode.Descendants.ToList
            If n.Name = "script" OrElse n.Name = "style" Then
                n.Remove()
            ElseIf n.Name = "br" OrElse n.Name = "p" OrElse n.Name = "div" OrElse n.Name = "tr" OrElse n.Name = "li" OrElse n.Name.StartsWith("h") Then
                ' A line feed goes before each block element. The "h" prefix test catches h1 to h6
                ' but also hr, head and html.
                n.ParentNode.InsertBefore(doc.CreateTextNode(vbLf), n)
            ElseIf (n.Name = "input" OrElse n.Name = "textarea") Then
                ' Inputs have no inner text, so their value attribute is copied into the text
                ' after them. Textareas contribute their inner text. Both are padded with spaces
                ' so they do not run into neighbouring words.
                n.ParentNode.InsertAfter(doc.CreateTextNode(" " & If(n.Name = "input", n.GetAttributeValue("value", ""), n.InnerText) & " "), n)
            End If
        Next
        ' Entities are decoded after the text is collected, so &amp; prints as &.
        Dim text As String = HtmlAgilityPack.HtmlEntity.DeEntitize(doc.DocumentNode.InnerText)
        Dim lines As New List(Of String)
        ' Carriage returns are removed first, so CRLF and LF endings both split into the same
        ' lines.
        For Each l As String In text.Replace(vbCr, "").Split(ChrW(10))
            l = System.Text.RegularExpressions.Regex.Replace(l, "\s+", " ").Trim
            ' Long lines are cut every 95 characters without regard to words. A 200-character line
            ' becomes lines of 95, 95 and 10.
            Do While l.Length > 95
                lines.Add(l.Substring(0, 95)) : l = l.Substring(95)
            Loop
            ' Blank lines, including leftovers from consecutive block elements, are dropped.
            If l <> String.Empty Then lines.Add(l)
        Next
        ' An empty document still gets one blank line, so the PDF always has at least one page.
        If lines.Count = 0 Then lines.Add(String.Empty)

        Dim pages As New List(Of String)
        ' Each page takes 60 lines. For example, 130 lines give pages of 60, 60 and 10.
        For i As Integer = 0 To lines.Count - 1 Step 60
            ' Selects font F1 at 10 pt and starts at x 40, y 800 with 12-point leading. Each T*
            ' moves down 12 points, so the 60th line sits at y 92.
            Dim sb As New System.Text.StringBuilder("BT /F1 10 Tf 40 800 Td 12 TL")
            For Each l As String In lines.Skip(i).Take(60)
                Dim esc As New System.Text.StringBuilder
                For Each ch As Char In l
                    ' Parentheses and backslashes are escaped because they delimit PDF string
                    ' literals.
                    If ch = "("c OrElse ch = ")"c OrElse ch = "\"c Then esc.Append("\"c)
                    ' Characters above U+00FF print as "?". Lower ones are passed on and written
                    ' through the 1252 encoding below.
                    esc.Append(If(AscW(ch) < 256, ch, "?"c))
                Next
                sb.Append(" (").Append(esc.ToString).Append(") Tj T*")
            Next
            pages.Add(sb.Append(" ET").ToString)
        Next

        ' Objects: 1 catalog, 2 page tree, 3 font, then a page and its content stream per page.
        Dim objs As New List(Of String)
        objs.Add("<< /Type /Catalog /Pages 2 0 R >>")
        ' Page p is object 4+2p and its content stream is 5+2p. Two pages give Kids [4 0 R 6 0 R]
        ' with contents in objects 5 and 7.
        Dim kids As String = String.Join(" ", Enumerable.Range(0, pages.Count).Select(Function(p) (4 + p * 2) & " 0 R"))
        objs.Add("<< /Type /Pages /Kids [" & kids & "] /Count " & pages.Count & " >>")
        objs.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
        For p As Integer = 0 To pages.Count - 1
            objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + p * 2) & " 0 R >>")
            ' The length is counted in code page 1252 bytes, the same encoding put uses, so it
            ' matches the bytes actually written.
            objs.Add("<< /Length " & System.Text.Encoding.GetEncoding(1252).GetByteCount(pages(p)) & " >>" & vbLf & "stream" & vbLf & pages(p) & vbLf & "endstream")
        Next
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        Using ms As New System.IO.MemoryStream
            Dim offsets As New List(Of Long)
            Dim put = Sub(s As String)
                          Dim b As Byte() = enc.GetBytes(s)
                          ms.Write(b, 0, b.Length)
                      End Sub
            put("%PDF-1.4" & vbLf)
            For i As Integer = 0 To objs.Count - 1
                ' Each object's byte offset is taken just before its "obj" header, which is where
                ' the xref table must point.
                offsets.Add(ms.Position)
                put((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = ms.Position
            ' Entry 0 is the required free-list head. Each entry line, including its trailing
            ' space and line feed, is exactly 20 bytes, as the xref format requires.
            put("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o As Long In offsets
                put(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            ' Size counts the free entry plus all objects. startxref gives the byte position where
            ' the xref table begins.
            put("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
            Return ms.ToArray
        End Using
    End Function


    Public Overrides Sub UpdateChildIDs()
    End Sub

    Public Sub New()
        ' Tags the instance as an Eform in the base class's object type.
        m_ObjectType = FBEnumerations.ObjectType.Eform
    End Sub

End Class
