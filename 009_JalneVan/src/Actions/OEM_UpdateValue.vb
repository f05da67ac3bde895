' Provides a routing-rule action that writes an evaluated term into one of a file's twenty
' numbered fields or into the routed item's comment. ConfigScreen fills a combo with the current
' project's fields, a "Routed Item Comment" entry and, for each line-item loop found in the
' diagram, the related project's fields. ConfigSave turns the selection into an
' ARRUpdateValueObject, a loop designer ID and a loop type. At run time Execute either updates in
' the rule's own context or, when a loop type was saved, builds a copied context around the
' current loop item named by the route path's FBLOOP_CURITEM property and passes that to
' UpdateWithContext. Export and import carry the target field by name so it can be mapped back to
' a field number in another project.
Namespace Actions

''' <summary>
''' Holds the chosen target, string mode, term, title and loop binding as fields; ConfigSave writes
''' them, ConfigScreen reads them back into the control, and Execute and ToString act on them.
''' </summary>
Public Class OEM_UpdateValue
    Inherits Action
    Implements JalneVan.Conditions.ITermContextHelpers
    Implements IARR_ExportImport

    ''' <summary>
    ''' Set by LookupStuff to the project related to the current one; it keeps its earlier value
    ''' when that lookup throws, so ConfigScreen checks it for Nothing before use.
    ''' </summary>
    Private m_LineItemsProject As Project
    Private m_Title As String
    Property Title As String
        Get
            Return m_Title
        End Get
        Set(value As String)
            m_Title = value
        End Set
    End Property

    ''' <summary>
    ''' Only ToString reads this; when it is empty, ToString shows the term's text instead.
    ''' </summary>
    Private Property m_ValueString As String
    Property ValueString As String
        Get
            Return m_ValueString
        End Get
        Set(value As String)
            m_ValueString = value
        End Set
    End Property

    ''' <summary>
    ''' A line-item project field tagged with a display prefix, the loop designer item's ID and the
    ''' loop type, so ConfigSave can tell it apart from a current-project field with the same
    ''' number.
    ''' </summary>
    Private Class WrappedField
        Inherits Field

        ''' <summary>
        ''' Only the properties assigned here are carried over; other Field members, including Type,
        ''' keep whatever the base constructor leaves.
        ''' </summary>
        Sub New(ByVal FInit As Field)
            Me.CustomSort = FInit.CustomSort
            Me.Display = FInit.Display
            Me.Name = FInit.Name
            Me.DoubleEnter = FInit.DoubleEnter
            Me.FieldID = FInit.FieldID
            Me.FieldOptions = FInit.FieldOptions
            Me.KeyField = FInit.KeyField
            Me.KeyVisualField = FInit.KeyVisualField
            Me.KeyVisualMask = FInit.KeyVisualMask
            Me.Mask = FInit.Mask
            Me.MaxLen = FInit.MaxLen
            Me.MinLen = FInit.MinLen
            Me.Number = FInit.Number
            Me.Order = FInit.Order
            Me.ProjectID = FInit.ProjectID
            Me.ProjectLinkID = FInit.ProjectLinkID
            Me.Required = FInit.Required

        End Sub
        Private m_ToStringPrefix As String
        Public Property ToStringPrefix As String
            Get
                Return m_ToStringPrefix
            End Get
            Set(value As String)
                m_ToStringPrefix = value
            End Set
        End Property

        Private m_designerGUID As Guid
        Public Property GUID As Guid
            Get
                Return m_designerGUID
            End Get
            Set(value As Guid)
                m_designerGUID = value
            End Set
        End Property

        Private m_designerLoopOption As FBEnumerations.RoutingRule_LoopOptionEnum = FBEnumerations.RoutingRule_LoopOptionEnum.Unknown
        Public Property LoopOption As FBEnumerations.RoutingRule_LoopOptionEnum
            Get
                Return m_designerLoopOption
            End Get
            Set(value As FBEnumerations.RoutingRule_LoopOptionEnum)
                m_designerLoopOption = value
            End Set
        End Property

        ''' <summary>
        ''' The combo shows the prefix before the field's own text, so a loop titled "Lines" makes
        ''' the entry begin with "Lines : ".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.m_ToStringPrefix & MyBase.ToString()
        End Function

    End Class

    ''' <summary>
    ''' Pairs a non-field target with a display name, loop ID and loop type; ConfigSave and
    ''' ConfigScreen both test for it when reading the combo.
    ''' </summary>
    Private Class WrappedARRUpdateValueObject
        Private m_Name As String
        Private m_designerGUID As Guid
        Private m_UpdateVal As ARRUpdateValueObject
        Private m_designerLoopOption As FBEnumerations.RoutingRule_LoopOptionEnum = FBEnumerations.RoutingRule_LoopOptionEnum.Unknown
        Public Overrides Function ToString() As String
            Return m_Name
        End Function

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(value As String)
                m_Name = value
            End Set
        End Property

        Public Property GUID As Guid
            Get
                Return m_designerGUID
            End Get
            Set(value As Guid)
                m_designerGUID = value
            End Set
        End Property

        Public Property UpdateVal() As ARRUpdateValueObject
            Get
                Return m_UpdateVal
            End Get
            Set(value As ARRUpdateValueObject)
                m_UpdateVal = value
            End Set
        End Property

        Public Property LoopOption As FBEnumerations.RoutingRule_LoopOptionEnum
            Get
                Return m_designerLoopOption
            End Get
            Set(value As FBEnumerations.RoutingRule_LoopOptionEnum)
                m_designerLoopOption = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Values 1 to 20 name file fields by number and 21 names the routed item comment. Until
    ''' assigned it is 0, which names no member, so its ToString is "0" and matches no "F{n}" text
    ''' in ConfigScreen.
    ''' </summary>
    Private m_updateobject As ARRUpdateValueObject
    Property UpdateObject As ARRUpdateValueObject
        Get
            Return m_updateobject
        End Get
        Set(value As ARRUpdateValueObject)
            m_updateobject = value
        End Set
    End Property

    ''' <summary>
    ''' The target field's name, recorded by ExportRequest and used by ImportRequest and
    ''' ImportResolveRequest to find the matching field number in the importing project.
    ''' </summary>
    Private m_updateobjectName As String
    Property UpdateObjectName As String
        Get
            Return m_updateobjectName
        End Get
        Set(value As String)
            m_updateobjectName = value
        End Set
    End Property

    Private m_stringUpdater As ARRStringUpdateChoice
    Property StringUpdater As ARRStringUpdateChoice
        Get
            Return m_stringUpdater
        End Get
        Set(value As ARRStringUpdateChoice)
            m_stringUpdater = value
        End Set
    End Property

    Private m_UpdateTerm As Conditions.Term
    ''' <summary>
    ''' The term evaluated by UpdateWithContext to produce the new value; the XmlElement attribute
    ''' makes serialization go through TermSerializer.
    ''' </summary>
    <Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))>
    Property UpdateTerm As Conditions.Term
        Get
            Return m_UpdateTerm
        End Get
        Set(value As Conditions.Term)
            m_UpdateTerm = value
        End Set
    End Property


    ''' <summary>
    ''' ID of the loop designer item the target field belongs to. Guid.Empty means the target is a
    ''' current-project field or the comment, and ConfigScreen and the export/import methods only
    ''' match plain fields in that case.
    ''' </summary>
    Private m_LoopGUID As Guid
    Property ContextDesignerID As Guid
        Get
            Return m_LoopGUID
        End Get
        Set(value As Guid)
            m_LoopGUID = value
        End Set
    End Property

    ''' <summary>
    ''' Unknown means no loop, and Execute then updates in its own context; any other value makes
    ''' Execute look up the current loop item.
    ''' </summary>
    Private m_ContextChangeType As FBEnumerations.RoutingRule_LoopOptionEnum
    Property ContextChangeType As FBEnumerations.RoutingRule_LoopOptionEnum Implements JalneVan.Conditions.ITermContextHelpers.ContextChangeType
        Get
            Return m_ContextChangeType
        End Get
        Set(value As FBEnumerations.RoutingRule_LoopOptionEnum)
            m_ContextChangeType = value
        End Set
    End Property

    ''' <summary>
    ''' Only text fields and the routed item comment use these modes; number, auto-counter and date
    ''' fields are always replaced.
    ''' </summary>
    Enum ARRStringUpdateChoice
        Replace = 1
        Prepend = 2
        Append = 3
    End Enum

    ''' <summary>
    ''' Field members are named "F" followed by their number, and ConfigSave and the import methods
    ''' find members by comparing that name text, so members 1 to 20 must keep this pattern and
    ''' these values.
    ''' </summary>
    Enum ARRUpdateValueObject

        <ComponentModel.Description("F1")> F1 = 1
        <ComponentModel.Description("F2")> F2 = 2
        <ComponentModel.Description("F3")> F3 = 3
        <ComponentModel.Description("F4")> F4 = 4

        <ComponentModel.Description("F5")> F5 = 5
        <ComponentModel.Description("F6")> F6 = 6
        <ComponentModel.Description("F7")> F7 = 7
        <ComponentModel.Description("F8")> F8 = 8

        <ComponentModel.Description("F9")> F9 = 9
        <ComponentModel.Description("F10")> F10 = 10
        <ComponentModel.Description("F11")> F11 = 11
        <ComponentModel.Description("F12")> F12 = 12

        <ComponentModel.Description("F13")> F13 = 13
        <ComponentModel.Description("F14")> F14 = 14
        <ComponentModel.Description("F15")> F15 = 15
        <ComponentModel.Description("F16")> F16 = 16

        <ComponentModel.Description("F17")> F17 = 17
        <ComponentModel.Description("F18")> F18 = 18
        <ComponentModel.Description("F19")> F19 = 19
        <ComponentModel.Description("F20")> F20 = 20

        ''' <summary>
        ''' ConfigSave strips the spaces from the combo text "Routed Item Comment" to get
        ''' "RoutedItemComment", the member name it then matches.
        ''' </summary>
        <ComponentModel.Description("Routed Item Comment")> RoutedItemComment = 21


    End Enum


    ''' <summary>
    ''' Reads the control's selections into the fields and always returns True; a selection that
    ''' maps to no enum member leaves m_updateobject unchanged.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
        ValidateContext(ShortDescription)
        Dim MyUC As OEM_UpdateValueUC = CType(UC, OEM_UpdateValueUC)
        'save settings here
        m_LoopGUID = Guid.Empty
        ' Together with resetting m_LoopGUID, this clears an earlier loop binding, so choosing a
        ' plain field or the comment saves Guid.Empty and Unknown.
        m_ContextChangeType = FBEnumerations.RoutingRule_LoopOptionEnum.Unknown

        Dim updatefield As String

        Dim value As ARRUpdateValueObject
        ' WrappedField is tested before Field because it inherits Field; in the other order a loop
        ' field would match the Field branch and lose its loop ID and type.
        If TypeOf MyUC.cboUpdateObject.SelectedItem Is WrappedField Then
            Dim fields As WrappedField = CType(MyUC.cboUpdateObject.SelectedItem, WrappedField)
            ' A field with Number 7 gives "F7", which the search below maps to
            ' ARRUpdateValueObject.F7.
            updatefield = String.Format("F{0}", fields.Number)
            m_LoopGUID = fields.GUID
            m_ContextChangeType = fields.LoopOption
        ElseIf TypeOf MyUC.cboUpdateObject.SelectedItem Is Field Then
            Dim fields As Field = CType(MyUC.cboUpdateObject.SelectedItem, Field)
            updatefield = String.Format("F{0}", fields.Number)
        ElseIf TypeOf MyUC.cboUpdateObject.SelectedItem Is WrappedARRUpdateValueObject Then
            Dim Updatevalue As WrappedARRUpdateValueObject = CType(MyUC.cboUpdateObject.SelectedItem, WrappedARRUpdateValueObject)
            updatefield = String.Format("{0}", Updatevalue.UpdateVal)
            m_LoopGUID = Updatevalue.GUID
            m_ContextChangeType = Updatevalue.LoopOption

        Else
            ' Reached for the plain "Routed Item Comment" string, which becomes
            ' "RoutedItemComment" once its spaces are removed.
            Dim fields As String = MyUC.cboUpdateObject.SelectedItem.ToString()
            updatefield = fields.Replace(" ", "")
        End If

        ' Matches by member name; a field numbered 25 gives "F25", which matches nothing, so
        ' m_updateobject keeps its previous value.
        For Each enumValue In [Enum].GetValues(GetType(ARRUpdateValueObject))
            value = CType(enumValue, ARRUpdateValueObject)
            If value.ToString() = updatefield Then
                m_updateobject = CType(enumValue, ARRUpdateValueObject)
                Exit For
            End If
        Next
        ' SelectedValue comes from the "Value" column bound in ConfigScreen and is cast straight
        ' to the enum.
        m_stringUpdater = CType(MyUC.stringCBO.SelectedValue, ARRStringUpdateChoice)
        m_UpdateTerm = MyUC.TermUC1.Term
        m_Title = MyUC.txtTitle.Text

        Return True

    End Function


    ''' <summary>
    ''' Asks the current project for its related project; on FBException it logs the error under
    ''' Project_Not_Referenced with a formatted timestamp string and returns without changing
    ''' m_LineItemsProject.
    ''' </summary>
    Private Sub LookupStuff()
        Try
            m_LineItemsProject = Context.Project.GetRelatedProject(True)
        Catch ex As FBException
            Context.Business.LogException(FBEnumerations.ErrorCodes.Project_Not_Referenced, ex, ex.StackTrace, Date.Now.ToString("MMddyyyyHHmmssfff"))
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Builds the configuration control in this order: string modes, current fields, the comment
    ''' entry and loop fields; then it selects the saved target and string mode and restores the
    ''' term and title.
    ''' </summary>
    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        ValidateContext(ShortDescription)

        Dim uc As New OEM_UpdateValueUC()
        uc.Context = Context
        ' The enumeration is turned into a DataSet by type name; its first table supplies the
        ' "Value" and "Display" columns bound below.
        Dim dt As DataSet = FBFunctions.DatasetFromEnumeration("ARRStringUpdateChoice")
        With uc
            .stringCBO.ValueMember = "Value"
            .stringCBO.DisplayMember = "Display"
            .stringCBO.DataSource = dt.Tables(0)

            .Label4.Text = String.Format("{0}", LongDescription)

            'Fill Fields
            If Not Context.Project.Fields.Filled Then
                ' Fields are filled on first use so the loop below sees them.
                Context.Project.Fields.Fill()
            End If
            For Each fld As Field In Context.Project.Fields
                .cboUpdateObject.Items.Add(fld)
            Next

            ' Added as a plain string; both ConfigSave's fallback branch and the matching loop
            ' below rely on this exact text.
            .cboUpdateObject.Items.Add("Routed Item Comment")

            Dim designerList As New List(Of DiagramDesigner.DesignerItem)
            ' Collects designer items starting from this rule's designer item; each one's Content
            ' is cast to Loop below, so the list must hold only loop items.
            Conditions.ContextUtils.TraverseForLoops(CType(Context.DesignerItem, DiagramDesigner.DesignerItem), designerList)

            If designerList.Count > 0 Then
                For Each di As DiagramDesigner.DesignerItem In designerList
                    Dim loopDI As DiagramDesigner.Loop = CType(di.Content, DiagramDesigner.Loop)
                    Select Case loopDI.LoopOption
                        Case DiagramDesigner.Loop.LoopOptionEnum.LineItem
                            ' Called once per line-item loop; each call can replace or keep
                            ' m_LineItemsProject.
                            LookupStuff()
                            If Not m_LineItemsProject Is Nothing Then
                                ' Fill Fields for Line Items Project
                                For Each fld As Field In m_LineItemsProject.Fields
                                    ' Each line-item field is wrapped with the loop title as
                                    ' prefix, the loop's designer ID and its loop option, so
                                    ' saving it records both the field number and the loop.
                                    Dim wf As New WrappedField(fld)
                                    wf.ToStringPrefix = String.Format("{0} : ", loopDI.TitleText)
                                    wf.GUID = di.ID
                                    wf.LoopOption = loopDI.LoopOption
                                    .cboUpdateObject.Items.Add(wf)
                                Next
                            End If
                        ' Document and custom-list loops add no entries, so only line-item loop
                        ' fields can be picked as loop targets here.
                        Case DiagramDesigner.Loop.LoopOptionEnum.DocumentsInRoutedFile
                        Case DiagramDesigner.Loop.LoopOptionEnum.CustomList
                    End Select
                Next
            End If

            ' Loop fields match only on both number and loop ID, while plain fields and the
            ' comment match only when no loop ID is saved. Example: saved F3 with loop ID X
            ' selects field 3 under loop X, not the current project's field 3.
            For idx = 0 To .cboUpdateObject.Items.Count - 1
                ' As in ConfigSave, WrappedField is tested before Field so a loop field is not
                ' caught by the plain Field branch.
                If TypeOf .cboUpdateObject.Items(idx) Is WrappedField Then
                    Dim fld As WrappedField = CType(.cboUpdateObject.Items(idx), WrappedField)
                    If String.Format("F{0}", fld.Number) = m_updateobject.ToString() And m_LoopGUID = fld.GUID Then
                        .cboUpdateObject.SelectedIndex = idx
                        Exit For
                    End If
                ElseIf TypeOf .cboUpdateObject.Items(idx) Is WrappedARRUpdateValueObject Then
                    Dim fld As WrappedARRUpdateValueObject = CType(.cboUpdateObject.Items(idx), WrappedARRUpdateValueObject)
                    If m_updateobject = fld.UpdateVal And m_LoopGUID = fld.GUID Then
                        .cboUpdateObject.SelectedIndex = idx
                        Exit For
                    End If
                ElseIf TypeOf .cboUpdateObject.Items(idx) Is Field Then
                    Dim fld As Field = CType(.cboUpdateObject.Items(idx), Field)
                    If m_LoopGUID = Guid.Empty AndAlso String.Format("F{0}", fld.Number) = m_updateobject.ToString() Then
                        .cboUpdateObject.SelectedIndex = idx
                        Exit For
                    End If
                Else
                    ' The comment entry is the only plain string item, so its text and the saved
                    ' enum value both have to match.
                    If m_LoopGUID = Guid.Empty AndAlso m_updateobject = ARRUpdateValueObject.RoutedItemComment And .cboUpdateObject.Items(idx).ToString() = "Routed Item Comment" Then
                        .cboUpdateObject.SelectedIndex = idx
                        Exit For
                    End If
                End If
            Next

            ' Selects each row in turn to read its SelectedValue and stops at the match; if none
            ' matches, the last row stays selected.
            For idx = 0 To .stringCBO.Items.Count - 1
                'set item
                .stringCBO.SelectedIndex = idx
                'compare value
                If m_stringUpdater = .stringCBO.SelectedValue Then
                    .stringCBO.SelectedIndex = idx
                    Exit For
                End If
            Next
            .TermUC1.Context = Context
            ' The term control gets the context before its term, and the saved title fills the
            ' text box.
            .TermUC1.Term = m_UpdateTerm
            .txtTitle.Text = m_Title
        End With

        Return uc
    End Function

    ''' <summary>
    ''' Updates the target and returns Normal; every failure throws instead of returning another
    ''' result.
    ''' </summary>
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

        ValidateContext(ShortDescription)

        ' Dictionary, File, Document and RoutedItem must all be present, each missing one giving
        ' its own resource message, even though a loop branch may later replace File or Document.
        If Context.Dictionary Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String42 & ": " & My.Resources.Routing_Rules_String16)
        If Context.File Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String42 & ": " & My.Resources.Routing_Rules_String15)
        If Context.Document Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String42 & ": " & My.Resources.Routing_Rules_String17)
        If Context.RoutedItem Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String42 & ": " & My.Resources.Routing_Rules_String19)

        ' A saved loop type needs a route path, because the current loop item's ID is read from
        ' the route path's extended properties.
        If Not m_ContextChangeType = FBEnumerations.RoutingRule_LoopOptionEnum.Unknown Then
            If Context.RoutePath Is Nothing Then
                Throw New Exception("Cannot Update Value on Loop, Routepath Not Set")
            End If
            Dim myExtendedProperty As ExtendedProperty = Nothing
            ' The current loop item's ID is stored under the key FBLOOP_CURITEM. A match among the
            ' route path's loaded properties is used first. Otherwise the route path's properties are
            ' filtered by that key and refilled, and the first one is taken.
            If Context.RoutePath.ExtendedProperties.Count > 0 Then
                myExtendedProperty = Context.RoutePath.ExtendedProperties.OfType(Of ExtendedProperty)().Where(Function(xp) xp.PropertyKey = "FBLOOP_CURITEM").FirstOrDefault()
            End If
            If myExtendedProperty Is Nothing Then
                Context.RoutePath.ExtendedProperties.Filter.PropertyKey = "FBLOOP_CURITEM"
                Context.RoutePath.ExtendedProperties.Fill()
                If Context.RoutePath.ExtendedProperties.Count > 0 Then
                    myExtendedProperty = Context.RoutePath.ExtendedProperties(0)
                End If
            End If
            If myExtendedProperty Is Nothing Then
                Throw New Exception(String.Format("Cannot Update Value on Loop, no ExtendedProperty found on Routepath {0} during execution", Context.RoutePath.RoutePathID))
            End If
            ' Same value as m_ContextChangeType, read through the property.
            Select Case ContextChangeType
                Case FBEnumerations.RoutingRule_LoopOptionEnum.LineItem
                    Dim lif As File = Nothing
                    Dim lip As Project = Nothing
                    Try
                        ' The property value is the line-item file's ID; a failure in the CLng
                        ' conversion or in the lookup is rethrown with that value in the message.
                        lif = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.File, CLng(myExtendedProperty.PropertyValue)), File)
                    Catch ex As Exception
                        Throw New Exception(String.Format("Cannot Update Value Loop Line Item, Line Item File Not Found {0}", myExtendedProperty.PropertyValue), ex)
                    End Try
                    Try
                        ' The line-item project comes from the loaded file's ProjectID so that
                        ' field numbers are resolved in that project.
                        lip = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, lif.ProjectID), Project)
                    Catch ex As Exception
                        Throw New Exception(String.Format("Cannot Update Value Loop Line Item, Line Items Project not found at ProjectID {0}", lif.ProjectID), ex)
                    End Try
                    ' The dictionary is copied into a new Hashtable so the added keys do not reach
                    ' the outer context; Hashtable.Add throws if the outer dictionary already
                    ' holds either key.
                    Dim lineitemcontext As New RoutingRuleContext()
                    lineitemcontext.Business = Context.Business
                    lineitemcontext.DesignerItem = Context.DesignerItem
                    lineitemcontext.Dictionary = New Hashtable()
                    For Each key As String In Context.Dictionary.Keys
                        lineitemcontext.Dictionary.Add(key, Context.Dictionary(key))
                    Next
                    lineitemcontext.Dictionary.Add("FBLOOP_LINE_ITEMS_FILE_UPD", lif)
                    lineitemcontext.Dictionary.Add("FBLOOP_LINE_ITEMS_PROJECT_UPD", lip)
                    lineitemcontext.Document = Context.Document
                    lineitemcontext.ExecutingRule = Context.ExecutingRule
                    ' File and Project are swapped to the line item while Document and RoutedItem
                    ' stay, so UpdateWithContext writes the line-item file's field and saves it in
                    ' the line-item project.
                    lineitemcontext.File = lif
                    lineitemcontext.Project = lip
                    lineitemcontext.Route = Context.Route
                    lineitemcontext.RoutedItem = Context.RoutedItem
                    lineitemcontext.RoutePath = Context.RoutePath
                    lineitemcontext.RouteStep = Context.RouteStep
                    UpdateWithContext(lineitemcontext)

                Case FBEnumerations.RoutingRule_LoopOptionEnum.DocumentsInRoutedFile


                    Dim docDoc As Document = Nothing
                    Try
                        ' The property value is the current document's ID; a failed conversion or
                        ' lookup is rethrown with the value.
                        docDoc = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, CLng(myExtendedProperty.PropertyValue)), Document)
                    Catch ex As Exception
                        Throw New Exception(String.Format("Cannot Loop Documents, Document Not Found {0}", myExtendedProperty.PropertyValue), ex)
                    End Try

                    ' Only Document is swapped here; File and Project stay those of the routed
                    ' file, so the field written is still on Context.File, with the term evaluated
                    ' against the looped document.
                    Dim docDocContext As New RoutingRuleContext()
                    docDocContext.Business = Context.Business
                    docDocContext.DesignerItem = Context.DesignerItem
                    docDocContext.Dictionary = New Hashtable()
                    For Each key As String In Context.Dictionary.Keys
                        docDocContext.Dictionary.Add(key, Context.Dictionary(key))
                    Next
                    docDocContext.Dictionary.Add("FBLOOP_CURFILE_DOCUMENT_UPD", docDoc)
                    docDocContext.Document = docDoc
                    docDocContext.ExecutingRule = Context.ExecutingRule
                    docDocContext.File = Context.File
                    docDocContext.Project = Context.Project
                    docDocContext.Route = Context.Route
                    docDocContext.RoutedItem = Context.RoutedItem
                    docDocContext.RoutePath = Context.RoutePath
                    docDocContext.RouteStep = Context.RouteStep
                    UpdateWithContext(docDocContext)

                ' Reads the loop item by ReferenceObjectType: -101 must parse as a Long or it
                ' throws, -100 is taken as text, and the listed object types are loaded by ID,
                ' with a failed lookup rethrown naming the type.
                Case FBEnumerations.RoutingRule_LoopOptionEnum.CustomList
                    Dim customListItem As Base = Nothing
                    Dim customListItemString As String = ""
                    Dim customListItemLong As Long = Long.MinValue

                    Select Case myExtendedProperty.ReferenceObjectType
                        Case -101
                            If Not Long.TryParse(myExtendedProperty.PropertyValue, customListItemLong) Then
                                Throw New Exception(String.Format("Cannot Loop Custom List, Number could not be parsed from '{0}'", myExtendedProperty.PropertyValue))
                            End If
                        Case -100
                            customListItemString = myExtendedProperty.PropertyValue
                        Case FBEnumerations.ObjectType.File
                            Dim customListItemFile As File = Nothing
                            Try
                                customListItemFile = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.File, CLng(myExtendedProperty.PropertyValue)), File)
                                customListItem = customListItemFile
                            Catch ex As Exception
                                Throw New Exception(String.Format("Cannot Loop Custom List, File Not Found {0}", myExtendedProperty.PropertyValue), ex)
                            End Try
                        Case FBEnumerations.ObjectType.Document
                            Dim customListItemDocument As Document = Nothing
                            Try
                                customListItemDocument = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Document, CLng(myExtendedProperty.PropertyValue)), Document)
                                customListItem = customListItemDocument
                            Catch ex As Exception
                                Throw New Exception(String.Format("Cannot Loop Custom List, Document Not Found {0}", myExtendedProperty.PropertyValue), ex)
                            End Try
                        Case FBEnumerations.ObjectType.User
                            Dim customListItemUser As User = Nothing
                            Try
                                customListItemUser = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, CLng(myExtendedProperty.PropertyValue)), User)
                                customListItem = customListItemUser
                            Catch ex As Exception
                                Throw New Exception(String.Format("Cannot Loop Custom List, User Not Found {0}", myExtendedProperty.PropertyValue), ex)
                            End Try
                        Case FBEnumerations.ObjectType.Project
                            Dim customListItemProject As Project = Nothing
                            Try
                                customListItemProject = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, CLng(myExtendedProperty.PropertyValue)), Project)
                                customListItem = customListItemProject
                            Catch ex As Exception
                                Throw New Exception(String.Format("Cannot Loop Custom List, Project Not Found {0}", myExtendedProperty.PropertyValue), ex)
                            End Try
                        Case FBEnumerations.ObjectType.Group
                            Dim customListItemGroup As Group = Nothing
                            Try
                                customListItemGroup = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Group, CLng(myExtendedProperty.PropertyValue)), Group)
                                customListItem = customListItemGroup
                            Catch ex As Exception
                                Throw New Exception(String.Format("Cannot Loop Custom List, Group Not Found {0}", myExtendedProperty.PropertyValue), ex)
                            End Try
                    End Select
            End Select

        Else
            ' With no loop the update runs directly in the rule's own context.
            UpdateWithContext(Context)
        End If

        Execute = FBEnumerations.RoutingRuleResult.Normal

    End Function

    ''' <summary>
    ''' Evaluates the term in the given context and writes the text to the chosen field or to the
    ''' routed item comment, saving after each write.
    ''' </summary>
    Private Sub UpdateWithContext(ByVal MyContext As RoutingRuleContext)
        Dim val As String = ""
        ' The term's context is set before evaluation so it is evaluated against MyContext, the
        ' loop item's context when there is one.
        m_UpdateTerm.Context = MyContext
        val = m_UpdateTerm.Evaluate(Nothing).ToString()
        ' Values 1 to 20 are field numbers; only RoutedItemComment is handled above that.
        If CInt(m_updateobject) <= 20 Then
            ' If no project field has this number, fld stays this blank Field and its Type alone
            ' picks the branch below.
            Dim fld As New Field()
            If Not MyContext.Project.Fields.Filled Then
                MyContext.Project.Fields.Fill()
            End If
            ' There is no Exit For, so the last field with the number wins.
            For Each projFld As Field In MyContext.Project.Fields
                If projFld.Number = CInt(m_updateobject) Then
                    fld = projFld
                End If
            Next

            ' These three types are always replaced whatever m_stringUpdater holds, so Append and
            ' Prepend never build combined text for them.
            If fld.Type = FBEnumerations.FieldType.Number Or fld.Type = FBEnumerations.FieldType.AutoCounter Or fld.Type = FBEnumerations.FieldType.DateField Then
                ' File.Field is indexed by the field number, and ProcessFileSave then saves the
                ' file for MyContext.
                MyContext.File.Field(CInt(m_updateobject)) = val
                FBFunctions.ProcessFileSave(MyContext)
            Else
                If m_stringUpdater = ARRStringUpdateChoice.Replace Then
                    MyContext.File.Field(CInt(m_updateobject)) = val
                    FBFunctions.ProcessFileSave(MyContext)
                ElseIf m_stringUpdater = ARRStringUpdateChoice.Append Then
                    ' Append puts the old text first: with a field holding "AB" and a term giving
                    ' "C", the field becomes "ABC"; Prepend below gives "CAB".
                    val = String.Format("{0}{1}", MyContext.File.Field(CInt(m_updateobject)), val)
                    MyContext.File.Field(CInt(m_updateobject)) = val
                    FBFunctions.ProcessFileSave(MyContext)
                ElseIf m_stringUpdater = ARRStringUpdateChoice.Prepend Then
                    val = String.Format("{0}{1}", val, MyContext.File.Field(CInt(m_updateobject)))
                    MyContext.File.Field(CInt(m_updateobject)) = val
                    FBFunctions.ProcessFileSave(MyContext)
                End If
            End If
        Else ' Latter Enumeration
            ' Any other value above 20 changes nothing.
            If m_updateobject = ARRUpdateValueObject.RoutedItemComment Then
                If m_stringUpdater = ARRStringUpdateChoice.Replace Then
                    MyContext.RoutedItem.Comment = val
                    MyContext.RoutedItem.Save()
                ElseIf m_stringUpdater = ARRStringUpdateChoice.Append Then
                    ' Same concatenation as for fields: comment "Note" with term "X" becomes
                    ' "NoteX" on Append and "XNote" on Prepend.
                    val = String.Format("{0}{1}", MyContext.RoutedItem.Comment, val)
                    MyContext.RoutedItem.Comment = val
                    MyContext.RoutedItem.Save()
                ElseIf m_stringUpdater = ARRStringUpdateChoice.Prepend Then
                    val = String.Format("{0}{1}", val, MyContext.RoutedItem.Comment)
                    MyContext.RoutedItem.Comment = val
                    MyContext.RoutedItem.Save()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the export request on to the term when it implements the interface, then records the
    ''' target field's name for a non-loop target. Example: target F4 with field 4 named "Amount"
    ''' stores "Amount"; loop targets keep the earlier name.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        If m_UpdateTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_UpdateTerm.GetType()) Then
            m_UpdateTerm.Context = Context
            CType(m_UpdateTerm, IARR_ExportImport).ExportRequest()

        End If

        For Each item As Field In Context.Project.Fields
            If m_LoopGUID = Guid.Empty AndAlso String.Format("F{0}", item.Number) = m_updateobject.ToString() Then
                m_updateobjectName = item.Name
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Passes the import on to the term, then looks up the recorded name among the importing
    ''' project's fields and maps that field's number back to an F member. A missing name adds a
    ''' required-field-not-found line item for this designer item.
    ''' </summary>
    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest
        If m_UpdateTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_UpdateTerm.GetType()) Then
            m_UpdateTerm.Context = Context
            CType(m_UpdateTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
        End If
        ' Nothing also counts as empty in VB string comparison, so a target that was never named
        ' is left as it is.
        If m_updateobjectName <> "" Then
            Dim found As Boolean = False
            For Each item As Field In Context.Project.Fields
                If m_LoopGUID = Guid.Empty AndAlso item.Name = m_updateobjectName Then
                    Dim update As String = String.Format("F{0}", item.Number)
                    Dim value As ARRUpdateValueObject
                    ' A found field numbered above 20 maps to no member; found is still set, so no
                    ' error is added and m_updateobject stays unchanged.
                    For Each enumValue In [Enum].GetValues(GetType(ARRUpdateValueObject))
                        value = CType(enumValue, ARRUpdateValueObject)
                        If value.ToString() = update Then
                            m_updateobject = CType(enumValue, ARRUpdateValueObject)
                        End If
                    Next
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                lineItems.Add(New DiagramDesigner.Resources.ImportErrorLineItem(String.Format("Could not find Index Field ""{0}""", m_updateobjectName), DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ARR_REQUIRED_FIELD_NOT_FOUND, di_Guid, m_updateobjectName, Context.Business.LoggedInUser.Admin))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the resolution on to the term, then, if the line item is this action's field error
    ''' for the recorded name, maps the resolved ID to F{ID}; ID 12 gives F12 and marks it resolved,
    ''' while 30 matches nothing and stays unresolved.
    ''' </summary>
    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
        If m_UpdateTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_UpdateTerm.GetType()) Then
            m_UpdateTerm.Context = Context
            CType(m_UpdateTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
        End If
        If lineItem.IsMeCheck(DiagramDesigner.Resources.ImportErrorLineItem.ErrorType.ARR_REQUIRED_FIELD_NOT_FOUND, m_updateobjectName) Then
            Dim update As String = String.Format("F{0}", lineItem.ResolvedID)
            Dim value As ARRUpdateValueObject
            For Each enumValue In [Enum].GetValues(GetType(ARRUpdateValueObject))
                value = CType(enumValue, ARRUpdateValueObject)
                If value.ToString() = update Then
                    m_updateobject = CType(enumValue, ARRUpdateValueObject)
                    lineItem.Resolved = True
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Every configuration is accepted and message is left untouched.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
        Get
            Return My.Resources.ARR_UpdateValue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "This action will update the value for a selected item using the value that is specified within the value field."
        End Get
    End Property

    ''' <summary>
    ''' The same resource text appears in Execute's error messages and is passed to ValidateContext.
    ''' </summary>
    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return My.Resources.Routing_Rules_String42
        End Get
    End Property

    ''' <summary>
    ''' Builds the summary "Update Value [target]: mode with 'value'.", e.g. "Update Value [Amount]:
    ''' Append with 'x'."; the mode shows its member name because ARRStringUpdateChoice has no
    ''' Description attributes.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim retval As String = Me.GetType().Name
        Dim UpdateVal = m_ValueString
        ' m_UpdateTerm must be set whenever m_ValueString is empty, or this call throws.
        If String.IsNullOrEmpty(UpdateVal) Then UpdateVal = m_UpdateTerm.ToString()
        If CInt(m_updateobject) <= 20 Then
            If Not Context.Project.Fields.Filled Then
                Context.Project.Fields.Fill()
            End If
            Dim fld As Field = Nothing
            ' The field is looked up in Context.Project even for loop targets, so a line-item
            ' field shows the current project's same-numbered field name or, if none exists, the
            ' member name such as "F5".
            fld = Context.Project.Fields.FindField(CLng(m_updateobject))
            If fld IsNot Nothing Then
                retval = String.Format("Update Value [{0}]: {1} with '{2}'.", fld.Name, GetDescription(m_stringUpdater), UpdateVal)
            Else
                retval = String.Format("Update Value [{0}]: {1} with '{2}'.", m_updateobject.ToString(), GetDescription(m_stringUpdater), UpdateVal)
            End If


        Else
            ' Above 20 the Description attribute supplies readable text, so RoutedItemComment
            ' shows "Routed Item Comment".
            retval = String.Format("Update Value [{0}]: {1} with '{2}'.", GetDescription(m_updateobject), GetDescription(m_stringUpdater), UpdateVal)
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Finds the enum field with the constant's name through reflection and returns its first
    ''' Description attribute, falling back to the member name when there is none.
    ''' </summary>
    Private Function GetDescription(EnumConstant As [Enum]) As String

        Dim fi As System.Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())

        Dim attr() As System.ComponentModel.DescriptionAttribute =
            CType(fi.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False),
            System.ComponentModel.DescriptionAttribute())

        If attr.Length > 0 Then
            Return attr(0).Description
        Else
            Return EnumConstant.ToString()
        End If

    End Function
End Class

End Namespace
