' A rule term that yields one property of the context's current document. ConfigScreen builds a
' grouped list view of selectable properties, each item's Name being a key such as DIVIDER or
' DATEFILED, and reselects the stored key; ConfigSave reads the selected item's key back into
' m_ItemName. Evaluate and EvaluatedType both switch on that same key, returning the document's
' value and its String, Numeric or Date category, so a key added to the list must also be added to
' both Select blocks.
Option Strict Off

Imports JalneVan.Core.DAL
Imports System.Windows.Forms

Namespace Conditions
Public Class DocumentTerm
    Inherits Term

    ''' <summary>
    ''' Key of the chosen document property; it should match a list item Name from SetMyListView and
    ''' a Case label in Evaluate and EvaluatedType. It becomes "Not Set" after saving with nothing
    ''' selected.
    ''' </summary>
    Private m_ItemName As String

    Sub New()
    End Sub

    Public Property ItemName As String
        Get
            Return m_ItemName
        End Get
        Set(value As String)
            m_ItemName = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the first selected item's key; with nothing selected it stores "Not Set", which
    ''' matches no Case, so Evaluate then returns Nothing and EvaluatedType reports String. The
    ''' result is always True.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(Me.ShortDescription)
        ' The control passed in must be a DocumentTermUC, such as the one ConfigScreen returns;
        ' CType throws on any other control type.
        Dim uc_02 As DocumentTermUC = CType(UC, DocumentTermUC)
        If uc_02.lv_DocItems.SelectedItems.Count > 0 Then
            m_ItemName = uc_02.lv_DocItems.SelectedItems(0).Name
        Else
            m_ItemName = "Not Set"
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds and fills a fresh control on every call, then restores the stored choice so that
    ''' editing an existing term shows its current property.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim UC As New DocumentTermUC
        ValidateContext(Me.ShortDescription)
        SetMyListView(UC)


        ' Looks for the item whose Name equals the stored key, then selects and focuses it. An
        ' empty or unset key exits on the first item, leaving nothing selected; a key with no
        ' match, such as "Not Set", also leaves nothing selected.
        For Each doc As ListViewItem In UC.lv_DocItems.Items
            If m_ItemName <> "" Then
                If m_ItemName = doc.Name Then
                    UC.lv_DocItems.Focus()
                    UC.lv_DocItems.Items.Item(doc.Index).Selected = True
                    UC.lv_DocItems.Items.Item(doc.Index).Focused = True
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        Return UC
    End Function

    ''' <summary>
    ''' Adds four groups, then each selectable property as an item whose Text is the label shown and
    ''' whose Name is the key stored in m_ItemName. Items are added group by group, so the order
    ''' within each group follows these Add calls.
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As DocumentTermUC)
        Dim lv As New Windows.Forms.ListViewGroup("Common")
        Dim lv1 As New Windows.Forms.ListViewGroup("Dates")
        Dim lv2 As New Windows.Forms.ListViewGroup("Users")
        Dim lv3 As New Windows.Forms.ListViewGroup("Other")


        uc.lv_DocItems.Groups.Add(lv)
        uc.lv_DocItems.Groups.Add(lv1)
        uc.lv_DocItems.Groups.Add(lv2)
        uc.lv_DocItems.Groups.Add(lv3)

        Dim lstViewItm As ListViewItem

        lstViewItm = SetItemInfo("Divider", "DIVIDER", 0, lv)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Separator", "SEPARATOR", 0, lv)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Name", "NAME", 0, lv)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Notes", "NOTES", 0, lv)
        uc.lv_DocItems.Items.Add(lstViewItm)

        lstViewItm = SetItemInfo("User Created", "USERCREATED", 0, lv2)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("User Name Created", "USERNAMECREATED", 0, lv2)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("User Filed", "USERFILED", 0, lv2)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("User Name Filed", "USERNAMEFILED", 0, lv2)
        uc.lv_DocItems.Items.Add(lstViewItm)

        lstViewItm = SetItemInfo("Batch Date", "BATCHDATE", 0, lv1)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Date Created", "DATECREATED", 0, lv1)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Document Date", "DOCUMENTDATE", 0, lv1)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Date Filed", "DATEFILED", 0, lv1)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Last View", "LASTVIEW", 0, lv1)
        uc.lv_DocItems.Items.Add(lstViewItm)

        lstViewItm = SetItemInfo("Archive ID", "ARCHIVEID", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Description", "DESCRIPTION", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Document ID", "DOCUMENTID", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Document Size", "DOCUMENTSIZE", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Extension", "EXTENSION", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        lstViewItm = SetItemInfo("Sort Order", "SORTORDER", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
        ' The label tells the user this item yields a user ID, which EvaluatedType reports as
        ' Numeric.
        lstViewItm = SetItemInfo("Locked By(Returns the UserID)", "LOCKEDBY", 0, lv3)
        uc.lv_DocItems.Items.Add(lstViewItm)
    End Sub

    ''' <summary>
    ''' Builds one list item; every call here passes image index 0.
    ''' </summary>
    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As Windows.Forms.ListViewGroup) As ListViewItem
        Dim ListViewItm As New ListViewItem()
        ListViewItm.Text = text
        ListViewItm.Name = name
        ListViewItm.ImageIndex = imageindex
        ListViewItm.Group = group
        Return ListViewItm
    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(Me.ShortDescription)
        ' Without a current document there is nothing to read, so this throws with a message built
        ' from resource strings and the short description.
        If Me.Context.Document Is Nothing Then
            Throw New Exception(My.Resources.Routing_Rules_String10 & "-" & Me.ShortDescription & ": " & My.Resources.Routing_Rules_String17)
        End If

        ' The key must equal a Case label exactly; an unknown or unset key falls through to return
        ' Nothing.
        Select Case m_ItemName
            Case "DIVIDER"
                Return Me.Context.Document.Divider
            Case "SEPARATOR"
                Return Me.Context.Document.Separator
            Case "NAME"
                Return Me.Context.Document.Name
            Case "NOTES"
                Return Me.Context.Document.Notes
            Case "USERCREATED"
                Return Me.Context.Document.UserCreated
            Case "USERNAMECREATED"
                Return Me.Context.Document.UserNameCreated
            Case "USERFILED"
                Return Me.Context.Document.UserFiled
            Case "USERNAMEFILED"
                Return Me.Context.Document.UserNameFiled
            Case "BATCHDATE"
                Return Me.Context.Document.BatchDate
            Case "DATECREATED"
                Return Me.Context.Document.DateCreated
            Case "DOCUMENTDATE"
                Return Me.Context.Document.DocumentDate
            Case "DATEFILED"
                Return Me.Context.Document.DateFiled
            Case "LASTVIEW"
                Return Me.Context.Document.LastView
            Case "ARCHIVEID"
                Return Me.Context.Document.ArchiveID
            Case "DESCRIPTION"
                Return Me.Context.Document.Description
            Case "DOCUMENTID"
                Return Me.Context.Document.ID
            Case "DOCUMENTSIZE"
                Return Me.Context.Document.DocumentSize
            Case "EXTENSION"
                Return Me.Context.Document.Extension
            Case "SORTORDER"
                Return Me.Context.Document.SortOrder
            Case "STATUS"
                Return Me.Context.Document.Status
            Case "LOCKEDBY"
                Return Me.Context.Document.LockedBy
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Each key maps to the category of the value Evaluate returns for it: Date for the five date
    ''' keys, Numeric for user, archive and document IDs, size, sort order and LOCKEDBY, and String
    ''' otherwise. Any key without a Case here, including STATUS and "Not Set", falls back to
    ''' String.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Select Case m_ItemName
            Case "DIVIDER"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "SEPARATOR"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NAME"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NOTES"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "USERCREATED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "USERNAMECREATED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "USERFILED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "USERNAMEFILED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "BATCHDATE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATECREATED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DOCUMENTDATE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATEFILED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "LASTVIEW"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "ARCHIVEID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "DESCRIPTION"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "DOCUMENTID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "DOCUMENTSIZE"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "EXTENSION"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "SORTORDER"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "LOCKEDBY"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
        End Select
        Return FBEnumerations.RoutingRuleTermEvaluationType.String

    End Function

    Public Overrides ReadOnly Property Image16x16 As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Value returned is a Document Property."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "Document Property"
        End Get
    End Property

    ''' <summary>
    ''' Appends the stored key to the base text, giving the base string followed by ": DATEFILED"
    ''' when that property is chosen.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return MyBase.ToString() & String.Format(": {0}", Me.m_ItemName)
    End Function

    ''' <summary>
    ''' Always returns True, so no check of the stored key happens here.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True

    End Function

End Class
End Namespace
