' Turns one property of the current file into a routing-rule term value. The property is either a
' built-in (dates, changed-by user, notes) or a project field. ConfigScreen builds a list of the
' choices and preselects the stored key. ConfigSave reads the selected item back into the three
' fields. Evaluate and EvaluatedType then use those fields to read and type the value. The import
' methods check that the stored key exists in the target project and rebind it when an error line
' is resolved.
Imports JalneVan.Core.BusinessObjects
Imports JalneVan.Core.CoreModels
Imports JalneVan.Extensions
Imports JalneVan.Globals
Imports JalneVan.Routing_Rules.Interface
Imports ProjectLink.Common


Namespace Conditions
Public Class FileTerm
    Inherits Term
    Implements IARR_ExportImport

    ''' <summary>
    ''' Key of the chosen property. It is either a built-in key such as "DATESTARTED" or a field
    ''' name in upper case, taken from the ListViewItem.Name set in SetMyListView.
    ''' </summary>
    Private m_ItemName As String
    ''' <summary>
    ''' Zero means Evaluate matches the project field by name; any other value means it matches by
    ''' number.
    ''' </summary>
    Private m_FieldNumber As Integer
    ''' <summary>
    ''' Cached field type; EvaluatedType fills it in from the project when it is still Unknown.
    ''' </summary>
    Private m_FieldType As FBEnumerations.FieldType

#Region "Properties"

    Public Property ItemName As String
        Get
            Return m_ItemName
        End Get
        Set(ByVal value As String)
            m_ItemName = value
        End Set
    End Property

    Public Property FieldNumber As Integer
        Get
            Return m_FieldNumber
        End Get
        Set(value As Integer)
            m_FieldNumber = value
        End Set
    End Property

    Public Property FieldType As FBEnumerations.FieldType
        Get
            Return m_FieldType
        End Get
        Set(value As FBEnumerations.FieldType)
            m_FieldType = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the first selected item only; its Name becomes the key. Only field items carry a Field
    ''' in Tag, so built-in choices leave the stored number and type as they were.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As UserControl) As Boolean

        ValidateContext(ShortDescription)

        Dim FileUC As FileTermUC = CType(UC, FileTermUC)
        If FileUC.lv_FileItems.SelectedItems.Count > 0 Then
            m_ItemName = FileUC.lv_FileItems.SelectedItems(0).Name
            If FileUC.lv_FileItems.SelectedItems(0).Tag IsNot Nothing Then
                Dim field As Field = CType(FileUC.lv_FileItems.SelectedItems(0).Tag, Field)
                m_FieldNumber = field.Number
                m_FieldType = field.Type
            End If
        Else
            ' With nothing selected the key becomes "Not Set", which matches no built-in, so
            ' Evaluate and EvaluatedType treat it as a field name.
            m_ItemName = "Not Set"
        End If
        Return True
    End Function

    Public Overrides Function ConfigScreen() As UserControl

        Dim tempUC As New FileTermUC

        'See if Initialized
        ValidateContext(ShortDescription)

        'Build Listview
        SetMyListView(tempUC)

        'Select matching item
        Dim li As ListViewItem
        For Each li In tempUC.lv_FileItems.Items
            ' With no stored key, the first item in Items is selected. That item is "DATECHANGED",
            ' because SetMyListView adds it first.
            If m_ItemName <> "" Then
                If m_ItemName = li.Name Then
                    tempUC.lv_FileItems.Focus()
                    tempUC.lv_FileItems.Items(li.Index).Selected = True
                    tempUC.lv_FileItems.Items(li.Index).Focused = True
                    Exit For
                End If
            Else
                tempUC.lv_FileItems.Focus()
                tempUC.lv_FileItems.Items(li.Index).Selected = True
                tempUC.lv_FileItems.Items(li.Index).Focused = True
                Exit For
            End If

        Next

        Return tempUC

    End Function

    ''' <summary>
    ''' Adds the five built-in items, then one item per project field. Each item's Name is the key
    ''' that ConfigSave stores and that Evaluate switches on.
    ''' </summary>
    Private Sub SetMyListView(ByRef uc As FileTermUC)

        uc.lv_FileItems.ShowGroups = True

        Dim grpFields As New ListViewGroup("Fields")
        Dim grpDates As New ListViewGroup("Dates")
        Dim grpUsers As New ListViewGroup("Users")
        Dim grpOthers As New ListViewGroup("Other")

        uc.lv_FileItems.Groups.Add(grpFields)
        uc.lv_FileItems.Groups.Add(grpDates)
        uc.lv_FileItems.Groups.Add(grpUsers)
        uc.lv_FileItems.Groups.Add(grpOthers)

        Dim ListItem As ListViewItem
        'Standard Items
        ListItem = SetItemInfo("Date Changed", "DATECHANGED", 0, grpDates, Nothing)
        uc.lv_FileItems.Items.Add(ListItem)

        ListItem = SetItemInfo("Date Started", "DATESTARTED", 0, grpDates, Nothing)
        uc.lv_FileItems.Items.Add(ListItem)

        ListItem = SetItemInfo("Changed By(ID)", "CHANGEDBYID", 0, grpUsers, Nothing)
        uc.lv_FileItems.Items.Add(ListItem)

        ListItem = SetItemInfo("Changed By(Name)", "CHANGEDBYNAME", 0, grpUsers, Nothing)
        uc.lv_FileItems.Items.Add(ListItem)

        ListItem = SetItemInfo("Notes", "NOTES", 0, grpOthers, Nothing)
        uc.lv_FileItems.Items.Add(ListItem)

        ' Fields are reloaded and ordered by Number, so field items appear in ascending number
        ' order, e.g. "(3) Amount" before "(7) Due".
        Context.Project.Fields.Fill()
        Context.Project.Fields.Sort("Number")

        For Each Field As Field In Context.Project.Fields

            ' The upper-cased name is the key, and the Field object in Tag lets ConfigSave capture
            ' its number and type.
            Dim tempitem As ListViewItem = SetItemInfo(String.Format("({0}) {1}", Field.Number, Field.Name), Field.Name.ToUpper, 0, grpFields, Field)
            uc.lv_FileItems.Items.Add(tempitem)

        Next
    End Sub

    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup, ByVal obj As Object) As ListViewItem

        Dim tempitem As New ListViewItem
        tempitem.Text = text
        tempitem.Name = name
        tempitem.ImageIndex = imageindex
        tempitem.Group = group
        tempitem.Tag = obj
        Return tempitem

    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Built-in keys read file properties directly. Any other key is looked up among project
    ''' fields, and the raw field text is converted according to the field type.
    ''' </summary>
    Public Overrides Function Evaluate(ByVal argument As Object) As Object

        'Validate context exists
        ValidateContext(ShortDescription)

        'Check to Make Sure File Exists
        If Context.File Is Nothing Then _
            Throw New Exception(My.Resources.Routing_Rules_String87 & "-" & My.Resources.Routing_Rules_String88 & ": " & My.Resources.Routing_Rules_String15)

        ' The comparison is case-sensitive, so built-in keys must be stored in upper case exactly
        ' as SetMyListView names them.
        Select Case m_ItemName
            Case "DATESTARTED"
                Return Context.File.DateStarted
            Case "DATECHANGED"
                Return Context.File.DateChanged
            Case "CHANGEDBYID"
                Return Context.File.ChangedBy
            Case "CHANGEDBYNAME"

                ' Resolves the ChangedBy id through the business layer to return the user's name
                ' rather than the id.
                Dim user As User = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, Context.File.ChangedBy), User)
                Return user.Name

            Case "NOTES"
                Return Context.File.Notes
            Case Else
                'Load All Available Properties
                Context.Project.Fields.Fill()

                For Each field As Field In Context.Project.Fields

                    'Load property from File
                    If m_FieldNumber = 0 Then
                        ' The name comparison ignores case, e.g. stored "AMOUNT" matches a field
                        ' named "Amount".
                        If m_ItemName.ToUpper <> field.Name.ToUpper Then Continue For
                    Else
                        If m_FieldNumber <> field.Number Then Continue For
                    End If

                    If field.Type = FBEnumerations.FieldType.Number Then

                        If String.IsNullOrEmpty(Context.File.Field(field.Number)) Then Return Nothing

                        Dim tempString As String = Context.File.Field(field.Number)

                        ' French UI cultures swap "." for "," and parse with that culture. For
                        ' example, "3.5" under fr-FR becomes "3,5" and yields 3.5. Every other UI
                        ' culture parses with CurrentCulture.
                        Dim numberCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
                        'Fix Invariantculture
                        Select Case Threading.Thread.CurrentThread.CurrentUICulture.Name
                            Case "fr",
                                 "fr-FR",
                                 "fr-CA"
                                tempString = tempString.Replace(".", ",")
                                numberCulture = Globalization.CultureInfo.CreateSpecificCulture(Threading.Thread.CurrentThread.CurrentUICulture.Name)
                        End Select

                        Return Convert.ToDouble(tempString, numberCulture)

                    ElseIf field.Type = FBEnumerations.FieldType.AutoCounter Then

                        If String.IsNullOrEmpty(Context.File.Field(field.Number)) Then Return Nothing

                        ' Empty text gives Nothing; anything else is converted to a 64-bit
                        ' integer.
                        Return Convert.ToInt64(Context.File.Field(field.Number))

                    ElseIf field.Type = FBEnumerations.FieldType.DateField Then

                        If Not String.IsNullOrWhiteSpace(Context.File.Field(field.Number)) Then

                            Dim tempDate As DateTime
                            ' Text that does not parse as a date under the current culture is
                            ' returned unchanged as a string, so callers can get a String even for
                            ' a date field.
                            If DateTime.TryParse(Context.File.Field(field.Number), tempDate) = False Then _
                                Return Context.File.Field(field.Number) ' Return String if not a valid date

                            Return tempDate

                        Else
                            Return Nothing
                        End If

                    Else
                        Return Context.File.Field(field.Number)
                    End If

                Next
        End Select

        ' Reached when no project field matches the stored number or name.
        Return Nothing
    End Function

    Public Overrides ReadOnly Property Image16x16 As Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription As String
        Get
            Return "Value returned is a File Property."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription As String
        Get
            Return "File Property"
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The stored key is appended to the base text, e.g. ": DATESTARTED".
        Return MyBase.ToString & String.Format(": {0}", m_ItemName)
    End Function

    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Maps built-in keys to fixed types and field keys to the field's type. An empty key throws.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType

        If m_ItemName = "" Then _
            Throw New Exception("File Term Error: Unable to load File Property.")

        Select Case m_ItemName
            Case "DATESTARTED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "DATECHANGED"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Date
            Case "CHANGEDBYID"
                Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
            Case "CHANGEDBYNAME"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case "NOTES"
                Return FBEnumerations.RoutingRuleTermEvaluationType.String
            Case Else
                ' When the type is unknown, the field is found by name in the freshly filled
                ' project fields and its type is cached through the property. If no field is
                ' found, the type stays Unknown.
                If Me.FieldType = FBEnumerations.FieldType.Unknown Then
                    'Load All Available Properties
                    Context.Project.Fields.Fill()

                    If Context.Project.Fields.Count > 0 Then
                        Dim Field As Field = Context.Project.Fields.FindField(m_ItemName)
                        If Field IsNot Nothing Then Me.FieldType = Field.Type
                    End If
                End If

                ' Number and AutoCounter report Numeric and DateField reports Date; every other
                ' type, including Unknown, reports String.
                If Me.FieldType = FBEnumerations.FieldType.Number Or Me.FieldType = FBEnumerations.FieldType.AutoCounter Then
                    Return FBEnumerations.RoutingRuleTermEvaluationType.Numeric
                ElseIf Me.FieldType = FBEnumerations.FieldType.DateField Then
                    Return FBEnumerations.RoutingRuleTermEvaluationType.Date
                Else
                    Return FBEnumerations.RoutingRuleTermEvaluationType.String
                End If

        End Select

    End Function

#End Region

#Region "IARR_ExportImport"

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest

    End Sub

    ''' <summary>
    ''' Built-in keys always count as found. Field keys are matched by case-insensitive name, and a
    ''' missing one adds a Field error line that carries the key. An empty key is skipped.
    ''' </summary>
    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

        'See if field exists
        If Not Me.m_ItemName = "" Then
            Dim found As Boolean = False
            Select Case Me.m_ItemName
                Case "DATESTARTED" : found = True
                Case "DATECHANGED" : found = True
                Case "CHANGEDBYID" : found = True
                Case "CHANGEDBYNAME" : found = True
                Case "NOTES" : found = True
                Case Else
                    'If not found add to Error List
                    If Not Context.Project.Fields.Filled Then Context.Project.Fields.Fill()
                    For Each Field As Field In Context.Project.Fields
                        If Field.Name.ToUpper = Me.m_ItemName.ToUpper Then
                            found = True
                            Exit For 'Enough
                        End If
                    Next
            End Select
            If Not found Then _
                   lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Field ""{0}""", Me.m_ItemName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, di_Guid, Me.m_ItemName, Context.Business.LoggedInUser.Admin))
        End If

    End Sub

    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest


        ' Acts only on a Field error raised for this term's current key. A ResolvedID of zero, or
        ' an id with no matching field, leaves the term unchanged.
        If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.Field, m_ItemName) Then
            If lineItem.ResolvedID <> 0 Then

                'find resovled field
                Dim field As Field = Context.Project.Fields.FindField(lineItem.ResolvedID)
                If field IsNot Nothing Then
                    ' The resolved field's name becomes the new key, and its number is what
                    ' Evaluate matches on.
                    Me.m_ItemName = field.Name.ToUpper
                    Me.m_FieldNumber = field.Number
                    Me.m_FieldType = field.Type
                End If
            End If
        End If

    End Sub


#End Region

End Class
End Namespace
