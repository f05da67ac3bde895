' Exposes one property of the current file as a routing-rule term, chosen by a key string.
' ConfigScreen fills the list control with five fixed file attributes, the project's fields and
' project extended properties, and ConfigSave stores the selected row's key in ItemName. Evaluate
' and EvaluatedType map that key back to a value and its type, checking the fixed keys first and
' then project fields by name, ignoring case. On import, ImportRequest checks the key against the
' project, and ImportResolveRequest can replace it with a resolved field's name.
Imports System.Data
Imports System.Data.SqlClient
Imports DiagramDesigner.Resources

Namespace Conditions
''' <summary>
''' Object Term (i.e "File ID", "Document Type") selected from a list drop down.
''' </summary>
Public Class OEM_ObjectTerm
    Inherits Term
    Implements IARR_ExportImport

#Region "Private Variables"

    ''' <summary>
    ''' Holds a list key: one of the five fixed upper-case keys, a field name in upper case, an
    ''' extended property value as stored, or "Not Set".
    ''' </summary>
    Private m_ItemName As String

#End Region


#Region "Public Properties"

    Public Property ItemName() As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal value As String)
            m_ItemName = value
        End Set
    End Property

#End Region

#Region "Public Overrides Functions"

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Me.ValidateContext(Me.ShortDescription)

        Dim myUC As OEM_ObjectTermUC = CType(UC, OEM_ObjectTermUC)
        If myUC.lv_FileItems.SelectedItems.Count > 0 Then
            m_ItemName = myUC.lv_FileItems.SelectedItems(0).Name
        Else
            ' "Not Set" matches no fixed key and only a field of that name ignoring case, so such
            ' a term normally evaluates to Nothing.
            m_ItemName = "Not Set"
        End If
        Return True
    End Function
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim myUC As New OEM_ObjectTermUC
        Me.ValidateContext(Me.ShortDescription)
        SetMyListView(myUC)
        ' Rows are matched on their key with =; when no key is stored, the first row, Date
        ' Changed, is selected instead.
        For Each lvItem As ListViewItem In myUC.lv_FileItems.Items
            If m_ItemName <> "" Then
                If m_ItemName = lvItem.Name Then
                    myUC.lv_FileItems.Focus()
                    myUC.lv_FileItems.Items(lvItem.Index).Selected = True
                    myUC.lv_FileItems.Items(lvItem.Index).Focused = True
                    Exit For
                End If
            Else
                myUC.lv_FileItems.Focus()
                myUC.lv_FileItems.Items(lvItem.Index).Selected = True
                myUC.lv_FileItems.Items(lvItem.Index).Focused = True
                Exit For
            End If
        Next
        Return myUC
    End Function

    Private Sub SetMyListView(ByRef uc As OEM_ObjectTermUC)
        uc.lv_FileItems.ShowGroups = True
        Dim lvGroupProperty As New ListViewGroup("Searchable Properties")
        Dim lvGroupMetaData As New ListViewGroup("Other Properties")
        uc.lv_FileItems.Groups.Add(lvGroupProperty)
        uc.lv_FileItems.Groups.Add(lvGroupMetaData)
        Dim lvi As ListViewItem

        'Add Date Changed
        lvi = SetItemInfo("Date Changed", "DATECHANGED", 0, lvGroupMetaData)
        uc.lv_FileItems.Items.Add(lvi)

        'Add Date Started
        lvi = SetItemInfo("Date Started", "DATESTARTED", 0, lvGroupMetaData)
        uc.lv_FileItems.Items.Add(lvi)

        'Add Changed by ID
        lvi = SetItemInfo("Changed By(ID)", "CHANGEDBYID", 0, lvGroupMetaData)
        uc.lv_FileItems.Items.Add(lvi)

        'Add Changed by Name
        lvi = SetItemInfo("Changed By(Name)", "CHANGEDBYNAME", 0, lvGroupMetaData)
        uc.lv_FileItems.Items.Add(lvi)

        'Add Notes
        lvi = SetItemInfo("Notes", "NOTES", 0, lvGroupMetaData)
        uc.lv_FileItems.Items.Add(lvi)


        'Add each File Property (Object) 
        Context.Project.Fields.Sort("Number")
        For Each fItem As Field In Context.Project.Fields
            Dim lvProperty As ListViewItem = Me.SetItemInfo(String.Format("({0}) {1}", fItem.Number, fItem.Name), fItem.Name.ToUpper, 0, lvGroupProperty)
            uc.lv_FileItems.Items.Add(lvProperty)
        Next

        ' Only extended properties under the key FBOEM_OtherProp are listed; each row uses the
        ' property's value as both text and key, without upper-casing.
        Context.Project.ExtendedProperties.Filter.PropertyKey = "FBOEM_OtherProp"
        Context.Project.ExtendedProperties.Fill()

        For Each exProp As ExtendedProperty In Context.Project.ExtendedProperties
            Dim lvProperty As ListViewItem = Me.SetItemInfo(String.Format("{0}", exProp.PropertyValue), exProp.PropertyValue, 0, lvGroupMetaData)
            uc.lv_FileItems.Items.Add(lvProperty)
        Next


    End Sub
    ''' <summary>
    ''' Builds one row with its text, key, image and group set; every caller passes image index 0.
    ''' </summary>
    Private Function SetItemInfo(text As String, name As String, imageindex As Integer, group As ListViewGroup) As ListViewItem
        Dim item As New ListViewItem
        item.Text = text
        item.Name = name
        item.ImageIndex = imageindex
        item.Group = group
        Return item
    End Function


    Public Overrides Function Evaluate(ByVal argument As Object) As Object
        ' Every key reads the current file, so a missing file throws before any lookup.
        Me.ValidateContext(Me.ShortDescription)

        'Validate that File exists.
        If Context.File Is Nothing Then Throw New System.Exception(My.Resources.Routing_Rules_String87 + "-" + My.Resources.Routing_Rules_String88 & ": " & My.Resources.Routing_Rules_String15)

        'If the Context is File, check object properties
        Select Case m_ItemName
            ' Fixed keys are compared exactly, so they must stay upper-case; a lower-case "notes"
            ' falls through to the field search instead.
            Case "DATESTARTED"
                Return Context.File.DateStarted
            Case "DATECHANGED"
                Return Context.File.DateChanged
            Case "CHANGEDBYID"
                Return Context.File.ChangedBy
            Case "CHANGEDBYNAME"
                Dim myUser As User
                ' The ChangedBy ID is looked up as a User object, and that user's Name is
                ' returned.
                myUser = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.File.ChangedBy), User)
                Return myUser.Name
            Case "NOTES"
                Return Context.File.Notes
            Case Else
        End Select

        'Get default Object values
        Context.Project.Fields.Fill()
        ' Fields are refilled on every evaluation, and the first field whose name matches the key
        ' ignoring case decides the result.
        For Each dProp As Field In Context.Project.Fields
            If dProp.Name.ToUpper = m_ItemName.ToUpper Then
                ' Number and AutoCounter values go through Convert.ToDecimal, so comparisons
                ' receive a Decimal rather than the raw field value.
                If dProp.Type = FBEnumerations.FieldType.Number Or dProp.Type = FBEnumerations.FieldType.AutoCounter Then
                    'With a Number or Autocounter, just return value.
                    Return Convert.ToDecimal(Context.File.Field(dProp.Number))
                ElseIf dProp.Type = FBEnumerations.FieldType.DateField Then
                    'If date, add the time to it as well. ToString will remmove it.
                    Return CDate(Context.File.Field(dProp.Number))
                Else
                    Return Context.File.Field(dProp.Number)
                End If

            End If
        Next

        ' Reached for "Not Set", extended property values and any key naming no field, so the term
        ' yields Nothing.
        Return Nothing
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return Global.JalneVan.My.Resources.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a Object Property."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Object Property"
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Appends the key to the base text, for example ": NOTES".
        Return MyBase.ToString & String.Format(": {0}", m_ItemName)
    End Function
    Public Overrides Function Validate(ByRef message As String) As Boolean
        ' Every key passes here, including an empty key and "Not Set".
        Return True
    End Function

    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        ' An empty key throws; "Not Set" does not and goes on to the field search.
        If m_ItemName = "" Then Throw New System.Exception("Object Term Error: Unable to load Object Property.")
        'If the Context is File, check object properties
        Select Case m_ItemName
            ' These types follow the Evaluate branches for the same keys: Date for the two
            ' timestamps and Numeric for the changer's ID.
            Case "DATESTARTED", "DATECHANGED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "CHANGEDBYID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "CHANGEDBYNAME", "NOTES"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case Else
        End Select

        'Get default Object values
        If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
        ' Unlike Evaluate, fields are filled only when not yet Filled; the type chosen for each
        ' field type follows Evaluate's conversions.
        For Each dProp As Field In Context.Project.Fields
            If dProp.Name.ToUpper = m_ItemName.ToUpper Then
                If dProp.Type = FBEnumerations.FieldType.Number Or dProp.Type = FBEnumerations.FieldType.AutoCounter Then
                    Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                ElseIf dProp.Type = FBEnumerations.FieldType.DateField Then
                    Return FBEnumerations.RoutingRuleTermEvaluationType.Date
                Else
                    Return FBEnumerations.RoutingRuleTermEvaluationType.String
                End If

            End If
        Next

    End Function

#End Region


#Region "Export/Import"

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    ''' <summary>
    ''' A key is valid if it is a fixed key, "Not Set", an extended property value, or matches a
    ''' project field name ignoring case. Otherwise
    ''' one error line is added, carrying the key that ImportResolveRequest later matches on. An
    ''' empty key is not checked.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As ImportErrorLineItemCollection, di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
        ' An empty key adds no error line.
        If m_ItemName <> "" Then
            Dim exists As Boolean = False
            Select Case m_ItemName
                Case "DATESTARTED", "DATECHANGED", "CHANGEDBYID", "CHANGEDBYNAME", "NOTES", "Not Set"
                    exists = True
                Case Else
                    ' Field names are searched first; extended properties are filled and searched
                    ' only when no field matches, and their values are compared exactly.
                    If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                    For Each fItem As Field In Context.Project.Fields
                        If fItem.Name.ToUpper() = m_ItemName.ToUpper() Then
                            exists = True
                            Exit For
                        End If
                    Next
                    If Not exists Then
                        Context.Project.ExtendedProperties.Filter.PropertyKey = "FBOEM_OtherProp"
                        Context.Project.ExtendedProperties.Fill()
                        For Each exProp As ExtendedProperty In Context.Project.ExtendedProperties
                            If exProp.PropertyValue = m_ItemName Then
                                exists = True
                                Exit For
                            End If
                        Next
                    End If
            End Select
            ' The line carries the key so that ImportResolveRequest can find this term again,
            ' along with di_Guid and the logged-in user's Admin flag.
            If exists = False Then lineItems.Add(New ImportErrorLineItem(String.Format("Could not find Field ""{0}""", m_ItemName), ImportErrorLineItem.ErrorType.Object, di_Guid, m_ItemName, Context.Business.LoggedInUser.Admin))
        End If
    End Sub

    Public Sub ImportResolveRequest(ByVal lineItem As ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        ' The key changes only when IsMeCheck accepts the Object error type with the current key,
        ' ResolvedID is nonzero and FindField returns a field for it.
        If lineItem.IsMeCheck(ImportErrorLineItem.ErrorType.Object, m_ItemName) Then
            If lineItem.ResolvedID <> 0 Then
                Dim tmpObj As Field
                tmpObj = Context.Project.Fields.FindField(lineItem.ResolvedID)
                ' The key becomes the field's name upper-cased, like the list keys. Evaluate and
                ' EvaluatedType match it ignoring case.
                If tmpObj IsNot Nothing Then m_ItemName = tmpObj.Name.ToUpper
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
