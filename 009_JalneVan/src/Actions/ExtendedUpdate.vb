' Evaluates a configured term and writes the result into one chosen property of the context's
' file, document, routed item or route step user list, saving the changed object right away.
' ConfigScreen fills the editor from the stored property index and term, and ConfigSave reads both
' back; Execute checks that the context holds the object the chosen property belongs to, evaluates
' ValueTerm, then converts the value and saves it per property. User-valued properties go through
' SetRIUser, which turns a user object, number, email or login text into a user id, or reports
' through a sentinel that the value stands for groups or several users, in which case
' SetRIUsersAndGroups rewrites the route step's users and groups. The export and import members
' only forward to the term when it implements the same interface.
Imports JalneVan.Business
Imports JalneVan.Filter
Imports JalneVan.Extensions
Imports System.ComponentModel
Imports System.Globalization

Namespace Actions
  Public Class ExtendedUpdate
    Inherits JalneVan.Action
    Implements IARR_ExportImport

    ''' <summary>
    ''' The numeric values are compared directly against the combo box index that ConfigSave stores,
    ''' so reordering or renumbering members changes which property existing saved rules update.
    ''' </summary>
    Public Enum ExtendedUpdateProps
      <Description("File Field1")> File_Field1 = 0
      <Description("File Field2")> File_Field2 = 1
      <Description("File Field3")> File_Field3 = 2
      <Description("File Field4")> File_Field4 = 3
      <Description("File Field5")> File_Field5 = 4
      <Description("File Field6")> File_Field6 = 5
      <Description("File Field7")> File_Field7 = 6
      <Description("File Field8")> File_Field8 = 7
      <Description("File Field9")> File_Field9 = 8
      <Description("File Field10")> File_Field10 = 9
      <Description("File Field11")> File_Field11 = 10
      <Description("File Field12")> File_Field12 = 11
      <Description("File Field13")> File_Field13 = 12
      <Description("File Field14")> File_Field14 = 13
      <Description("File Field15")> File_Field15 = 14
      <Description("File Field16")> File_Field16 = 15
      <Description("File Field17")> File_Field17 = 16
      <Description("File Field18")> File_Field18 = 17
      <Description("File Field19")> File_Field19 = 18
      <Description("File Field20")> File_Field20 = 19
      <Description("File Notes")> File_Notes = 20
      <Description("File ProjectID")> File_ProjectID = 21

      ''' <summary>
      ''' Document members (22 to 26) need Context.Document and are saved through Document.Save.
      ''' </summary>
      <Description("Document Name")> Document_Name = 22
      <Description("Document Notes")> Document_Notes = 23
      <Description("Document Seperator")> Document_Seperator = 24
      <Description("Document Divider")> Document_Divider = 25
      <Description("Document FileID")> Document_FileID = 26

      ''' <summary>
      ''' These three RoutedItem members take a user value and are resolved through SetRIUser; the
      ''' remaining RoutedItem members are parsed as numbers, dates or text.
      ''' </summary>
      <Description("RoutedItem User")> RoutedItem_User = 27
      <Description("RoutedItem ByUser")> RoutedItem_ByUser = 28
      <Description("RoutedItem Originator")> RoutedItem_Originator = 29
      <Description("RoutedItem Parent_RoutedItemID")> RoutedItem_Parent_RoutedItemID = 30
      <Description("RoutedItem CallingRouteID")> RoutedItem_CallingRouteID = 31
      <Description("RoutedItem DueDate")> RoutedItem_DueDate = 32

      <Description("RoutedItem ObjectID")> RoutedItem_ObjectID = 33
      <Description("RoutedItem ObjectType")> RoutedItem_ObjectType = 34
      <Description("RoutedItem RouteStepID")> RoutedItem_RouteStepID = 35
      <Description("RoutedItem Status")> RoutedItem_Status = 36
      <Description("RoutedItem Comment")> RoutedItem_Comment = 37
      <Description("RoutedItem Completed")> RoutedItem_Completed = 38

      ''' <summary>
      ''' Replaces the whole user and group list of the current route step rather than a single
      ''' field.
      ''' </summary>
      <Description("RoutedStep User List")> RoutedStep_UserList = 39
    End Enum

    ''' <summary>
    ''' -1 marks "no property chosen"; Validate rejects negative values, so a newly created action
    ''' fails validation until a property is picked.
    ''' </summary>
    Public Sub New()
      m_updateProperty = -1
    End Sub
    ''' <summary>
    ''' Stored as the enum but exposed as Integer through UpdateProperty, so any integer can be
    ''' assigned; a value above 39 passes every guard in Execute, matches no Case and changes
    ''' nothing.
    ''' </summary>
    Private m_updateProperty As ExtendedUpdateProps
    ''' <summary>
    ''' Item to update = ExtendedUpdateProps
    ''' </summary>
    Public Property UpdateProperty() As Integer
      Get
        Return m_updateProperty
      End Get
      Set(ByVal Value As Integer)
        m_updateProperty = Value
      End Set
    End Property

    ''' <summary>
    ''' Supplies the new value at run time; serialized through TermSerializer so the concrete term
    ''' type survives XML round trips.
    ''' </summary>
    Private m_ValueTerm As JalneVan.Conditions.Term
    <System.Xml.Serialization.XmlElement(Type:=GetType(TermSerializer))> _
    Public Property ValueTerm() As JalneVan.Conditions.Term
      Get
        Return m_ValueTerm
      End Get
      Set(ByVal Value As JalneVan.Conditions.Term)
        m_ValueTerm = Value
      End Set
    End Property

    ''' <summary>
    ''' Expects UC to be the ExtendedUpdateUC built by ConfigScreen; an unselected combo gives
    ''' SelectedIndex -1, which Validate then rejects.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
      ValidateContext(ShortDescription)
      Dim ctrl As ExtendedUpdateUC = UC
      m_updateProperty = ctrl.cbProperty.SelectedIndex
      m_ValueTerm = ctrl.TermUCValue.Term
      Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
      ValidateContext(ShortDescription)
      Dim ctrl As New ExtendedUpdateUC
      ctrl.lbDscpt.Text = LongDescription
      Dim dsEnumValues As DataSet = FBFunctions.DatasetFromEnumeration("ExtendedUpdateProps")
      ctrl.cbProperty.ValueMember = "Value"
      ctrl.cbProperty.DisplayMember = "Display"
      ctrl.cbProperty.DataSource = dsEnumValues.Tables(0)
      ' Set after DataSource so the rows exist; -1 from a fresh action leaves the combo with no
      ' selection.
      ctrl.cbProperty.SelectedIndex = m_updateProperty

      ctrl.TermUCValue.Context = Context
      ctrl.TermUCValue.Term = m_ValueTerm
      Return ctrl
    End Function

    ''' <summary>
    ''' Returns Normal on every path that does not throw; failures surface as exceptions whose
    ''' message joins resource strings, with String38 (this action's short description) in the
    ''' middle.
    ''' </summary>
    Public Overrides Function Execute() As JalneVan.FBEnumerations.RoutingRuleResult
      ValidateContext(ShortDescription)
      ' The dictionary check comes first and applies to every property, before the
      ' property-specific guards below.
      If Context.Dictionary Is Nothing Then Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                                                 & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                                                 & ": " & My.Resources.Resources.Routing_Rules_String16)
      ' File properties (enum values 0 to 21) need a file in the context; without this guard the
      ' Select below would fail with a null reference instead of a readable message.
      If (m_updateProperty = ExtendedUpdateProps.File_Field1 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field2 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field3 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field4 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field5 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field6 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field7 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field8 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field9 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field10 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field11 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field12 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field13 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field14 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field15 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field16 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field17 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field18 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field19 _
       Or m_updateProperty = ExtendedUpdateProps.File_Field20 _
       Or m_updateProperty = ExtendedUpdateProps.File_Notes _
       Or m_updateProperty = ExtendedUpdateProps.File_ProjectID) _
       And Context.File Is Nothing Then Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                                                 & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                                                 & ": " & My.Resources.Resources.Routing_Rules_String15)

      ' Document properties need Context.Document; the message uses a different resource string
      ' per missing object, so the failure names what was absent.
      If (m_updateProperty = ExtendedUpdateProps.Document_Divider _
         Or m_updateProperty = ExtendedUpdateProps.Document_FileID _
         Or m_updateProperty = ExtendedUpdateProps.Document_Name _
         Or m_updateProperty = ExtendedUpdateProps.Document_Notes _
         Or m_updateProperty = ExtendedUpdateProps.Document_Seperator) _
         And Context.Document Is Nothing Then Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                                                   & ": " & My.Resources.Resources.Routing_Rules_String17)

      ' Routed item properties need Context.RoutedItem; RoutedItem_DueDate additionally reads
      ' Context.RouteStep, which this guard does not cover.
      If (m_updateProperty = ExtendedUpdateProps.RoutedItem_ByUser _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_CallingRouteID _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_Comment _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_Completed _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_DueDate _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_ObjectID _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_ObjectType _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_Originator _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_Parent_RoutedItemID _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_RouteStepID _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_Status _
      Or m_updateProperty = ExtendedUpdateProps.RoutedItem_User) _
      And Context.RoutedItem Is Nothing Then Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                                                 & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                                                 & ": " & My.Resources.Resources.Routing_Rules_String19)

      ' Only the user-list property depends on the route step being present.
      If (m_updateProperty = ExtendedUpdateProps.RoutedStep_UserList) _
      And Context.RouteStep Is Nothing Then Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                                                 & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                                                 & ": " & My.Resources.Resources.Routing_Rules_String18)

      ' The term receives the action's context before evaluation; m_ValueTerm must be set, which
      ' Validate requires.
      m_ValueTerm.Context = Context
      Dim evalObj As Object = m_ValueTerm.Evaluate(Nothing)

      ' A project lookup term that returns the text "NOTFOUND" makes the action end quietly with
      ' Normal, leaving every property untouched.
      If TypeOf m_ValueTerm Is Conditions.ProjectLookupTerm Then
        If evalObj = "NOTFOUND" Then
          Return FBEnumerations.RoutingRuleResult.Normal
        End If
      End If

      ' Each Case converts evalObj for its target and saves immediately; file changes go through
      ' FBFunctions.ProcessFileSave(Context), documents through Document.Save and routed items
      ' through RoutedItem.Save.
      Select Case m_updateProperty
        ' Field index is the enum value plus one, e.g. File_Field7 = 6 writes Field(7); a Nothing
        ' result from the term throws at ToString here and in every other ToString-based case.
        Case ExtendedUpdateProps.File_Field1

          Context.File.Field(1) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field2

          Context.File.Field(2) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field3

          Context.File.Field(3) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field4

          Context.File.Field(4) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field5

          Context.File.Field(5) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field6

          Context.File.Field(6) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field7

          Context.File.Field(7) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field8

          Context.File.Field(8) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field9

          Context.File.Field(9) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field10

          Context.File.Field(10) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field11

          Context.File.Field(11) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field12

          Context.File.Field(12) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field13

          Context.File.Field(13) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field14

          Context.File.Field(14) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field15

          Context.File.Field(15) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field16

          Context.File.Field(16) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field17

          Context.File.Field(17) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field18

          Context.File.Field(18) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field19

          Context.File.Field(19) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Field20

          Context.File.Field(20) = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        Case ExtendedUpdateProps.File_Notes

          Context.File.Notes = evalObj.ToString
          FBFunctions.ProcessFileSave(Context)

        ' ProjectID, like every numeric target below, must parse as Integer: "42" stores 42, while
        ' "42.0" or "abc" throws with resource String51 and nothing is saved.
        Case ExtendedUpdateProps.File_ProjectID
          Dim intProjectID As Integer
          If Not Integer.TryParse(evalObj.ToString, intProjectID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.File.ProjectID = intProjectID
          FBFunctions.ProcessFileSave(Context)

        ' Text document properties take the term's ToString result unchanged.
        Case ExtendedUpdateProps.Document_Name
          Context.Document.Name = evalObj.ToString
          Context.Document.Save()

        Case ExtendedUpdateProps.Document_Notes
          Context.Document.Notes = evalObj.ToString
          Context.Document.Save()

        Case ExtendedUpdateProps.Document_Seperator
          Context.Document.Separator = evalObj.ToString
          Context.Document.Save()

        Case ExtendedUpdateProps.Document_Divider
          Context.Document.Divider = evalObj.ToString
          Context.Document.Save()

        ' Same integer parsing rule as ProjectID; failure throws before Document.Save.
        Case ExtendedUpdateProps.Document_FileID
          Dim intFileID As Integer
          If Not Integer.TryParse(evalObj.ToString, intFileID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.Document.FileID = intFileID
          Context.Document.Save()

        ' SetRIUser returns a user id, -1000 for no usable user, or -1111 for a group or list; the
        ' id is passed through GetDelegateUserID and only a result above -1000 is written to
        ' UserID. SetRIUser returns Long, so an id outside Integer range overflows on this
        ' assignment.
        Case ExtendedUpdateProps.RoutedItem_User
          Dim returnUser As Integer = SetRIUser(evalObj)
          returnUser = Context.Business.GetDelegateUserID(returnUser, Context.ExecutingRule.Context)
          If returnUser > -1000 Then
            Context.RoutedItem.UserID = returnUser
            Context.RoutedItem.Save()
          Else
            ' The -1111 path rewrites the route step's list only when the rule runs OnPreStep; a
            ' Group value has already rewritten that list inside SetRIUser, so here it is applied
            ' a second time.
            If returnUser = -1111 And Context.ExecutingRule.RunWhen = FBEnumerations.RoutingRuleRunWhen.OnPreStep Then
              SetRIUsersAndGroups(evalObj)
            End If
          End If

        ' For ByUser and Originator, both sentinels (-1000 and -1111) are ignored and the routed
        ' item is neither changed nor saved.
        Case ExtendedUpdateProps.RoutedItem_ByUser
          Dim returnUser As Integer = SetRIUser(evalObj)
          returnUser = Context.Business.GetDelegateUserID(returnUser, Context.ExecutingRule.Context)
          If returnUser > -1000 Then
            Context.RoutedItem.ByUserID = returnUser
            Context.RoutedItem.Save()
          End If

        Case ExtendedUpdateProps.RoutedItem_Originator
          Dim returnUser As Integer = SetRIUser(evalObj)
          returnUser = Context.Business.GetDelegateUserID(returnUser, Context.ExecutingRule.Context)
          If returnUser > -1000 Then
            Context.RoutedItem.OriginatorID = returnUser
            Context.RoutedItem.Save()
          End If

        ' The parsed number is stored as ParentRoutedItemID without checking that such an item
        ' exists.
        Case ExtendedUpdateProps.RoutedItem_Parent_RoutedItemID
          Dim intRoutedItemID As Integer
          If Not Integer.TryParse(evalObj.ToString, intRoutedItemID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.ParentRoutedItemID = intRoutedItemID
          Context.RoutedItem.Save()
        ' The CallingRouteID option writes the parsed number to CallingRoutedItemID.
        Case ExtendedUpdateProps.RoutedItem_CallingRouteID
          Dim intRouteID As Integer
          If Not Integer.TryParse(evalObj.ToString, intRouteID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.CallingRoutedItemID = intRouteID
          Context.RoutedItem.Save()

        ' Nothing is rejected explicitly here, because ToString on it would otherwise throw a null
        ' reference instead of the String51 message.
        Case ExtendedUpdateProps.RoutedItem_DueDate
          Dim datNewValue As Date
          Dim dbCulture As CultureInfo = FBFunctions.GetDatabaseCulture(Context.Business)

          If evalObj Is Nothing Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If

          ' Parses with the database culture first and falls back to the current culture, so the
          ' database's day and month order wins when text is valid in both; Nothing as the styles
          ' argument means DateTimeStyles.None.
          If Not Date.TryParse(evalObj.ToString, dbCulture, Nothing, datNewValue) Then
            If Not Date.TryParse(evalObj.ToString, datNewValue) Then
              Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                     & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                     & ": " & My.Resources.Resources.Routing_Rules_String51)
            End If
          End If
          ' A Standard step only updates the current item; any other step type also pushes the
          ' date to every routed item sharing a positive SiblingRoutedItemID, then sets and saves
          ' the current item after the loop.
          If Context.RouteStep.StepType = FBEnumerations.RouteStepType.Standard Then
            Context.RoutedItem.DueDate = datNewValue
            Context.RoutedItem.Save()
          Else

            'Update the RoutedItems, because we allow this screen
            'to control all Due Dates for stuff under the multipath
            If Context.RoutedItem.SiblingRoutedItemID > 0 Then
              ' Siblings are fetched fresh through a filtered collection and each one is saved
              ' individually; a SiblingRoutedItemID of 0 or less skips this step.
              Dim col As New RoutedItemCollection
              col.Filter.SiblingRoutedItemID = Context.RoutedItem.SiblingRoutedItemID
              Context.Business.GetCollection(col)
              For Each RI As RoutedItem In col
                RI.DueDate = datNewValue
                RI.Save()
              Next
            End If
            Context.RoutedItem.DueDate = datNewValue
            Context.RoutedItem.Save()
          End If

        ' Any integer is accepted as the routed object id; no lookup confirms the object.
        Case ExtendedUpdateProps.RoutedItem_ObjectID
          Dim intObjID As Integer
          If Not Integer.TryParse(evalObj.ToString, intObjID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.RoutedObjectID = intObjID
          Context.RoutedItem.Save()

        ' The integer is cast to ObjectType without a range check, so an undefined number is
        ' stored as is.
        Case ExtendedUpdateProps.RoutedItem_ObjectType
          Dim intObjType As Integer
          If Not Integer.TryParse(evalObj.ToString, intObjType) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.RoutedObjectType = CType(intObjType, FBEnumerations.ObjectType)
          Context.RoutedItem.Save()

        Case ExtendedUpdateProps.RoutedItem_RouteStepID
          Dim intRouteStepID As Integer
          If Not Integer.TryParse(evalObj.ToString, intRouteStepID) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.RouteStepID = intRouteStepID
          Context.RoutedItem.Save()

        ' Status takes the parsed integer directly, with no check against the defined statuses.
        Case ExtendedUpdateProps.RoutedItem_Status
          Dim intRouteItemStatus As Integer
          If Not Integer.TryParse(evalObj.ToString, intRouteItemStatus) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.Status = intRouteItemStatus
          Context.RoutedItem.Save()

        ' Unlike the other text cases, the evaluated object is assigned without ToString, relying
        ' on implicit conversion to the Comment property's type.
        Case ExtendedUpdateProps.RoutedItem_Comment
          Context.RoutedItem.Comment = evalObj
          Context.RoutedItem.Save()

        ' Completed parses with the current culture only, unlike DueDate, which tries the database
        ' culture first.
        Case ExtendedUpdateProps.RoutedItem_Completed
          Dim datNewValue As Date
          If Not Date.TryParse(evalObj.ToString, datNewValue) Then
            Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                   & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                   & ": " & My.Resources.Resources.Routing_Rules_String51)
          End If
          Context.RoutedItem.Completed = datNewValue
          Context.RoutedItem.Save()

        ' The raw evaluated value goes to SetRIUsersAndGroups, which decides by its type whether
        ' it is a list, user, group, id or text.
        Case ExtendedUpdateProps.RoutedStep_UserList
          SetRIUsersAndGroups(evalObj)
      End Select

      ' Reached after any successful Case or when no Case matches.
      Return FBEnumerations.RoutingRuleResult.Normal
    End Function

    ''' <summary>
    ''' Checks run in a fixed order: Nothing, User, Group, Long, the two list types, then three
    ''' kinds of string. A resolved user returns its UserID, while -1000 means no match or an
    ''' inactive user, and -1111 means a group or list that the caller handles through the route
    ''' step.
    ''' </summary>
    Private Function SetRIUser(evalObj As Object) As Long
      If evalObj Is Nothing Then Return -1000
      If TypeOf evalObj Is User Then
        If CType(evalObj, User).Active Then
          Return CType(evalObj, User).UserID
        End If
        Return -1000
      End If
      ' A Group already replaces the route step's users and groups here, before the caller sees
      ' -1111.
      If TypeOf evalObj Is Group Then
        SetRIUsersAndGroups(evalObj)
        Return -1111
      End If
      ' A boxed Long is returned without any active or project check; a boxed Integer is not Long,
      ' so it reaches the final Else, parses, and ends at the log below with -1000.
      If TypeOf evalObj Is Long Then Return CType(evalObj, Long)
      ' Lists are not applied here; -1111 tells RoutedItem_User to pass the same value to
      ' SetRIUsersAndGroups.
      If TypeOf evalObj Is List(Of Object) Then Return -1111
      If TypeOf evalObj Is List(Of User) Then Return -1111

      'Is Int?
      Dim intuserid As Integer
      ' Numeric strings refill the shared Users collection with active users of the context
      ' project, try FindUser with the text first, then with the number as a Long id; e.g. "15"
      ' matches a user found by the text "15" before user id 15.
      If TypeOf evalObj Is String AndAlso Integer.TryParse(evalObj.ToString, intuserid) Then
        ' Replacing the filter on Context.Business.Users leaves that shared collection filtered to
        ' this project's active users after the call.
        Context.Business.Users.Filter = New UserFilter
        Context.Business.Users.Filter.Active = FBEnumerations.UserActiveType.Active
        Context.Business.Users.Filter.ProjectID = Context.Project.ProjectID
        Context.Business.Users.Fill()

        Dim filteredUser As User = Context.Business.Users.FindUser(evalObj.ToString)
        If filteredUser Is Nothing Then
          filteredUser = Context.Business.Users.FindUser(CType(intuserid, Long))
        End If
        If filteredUser IsNot Nothing Then Return filteredUser.UserID
        'Is Email
      ElseIf TypeOf evalObj Is String AndAlso evalObj.ToString.IsValidEmail Then
        Context.Business.Users.Filter = New UserFilter
        Context.Business.Users.Filter.Active = FBEnumerations.UserActiveType.Active
        Context.Business.Users.Filter.ProjectID = Context.Project.ProjectID
        Context.Business.Users.Filter.Email = evalObj.ToString
        Context.Business.Users.Fill()
        Dim filteredUser As User = Context.Business.Users.FindUserByEmail(evalObj.ToString)
        If filteredUser Is Nothing Then
          Context.Business.Users.Filter = New UserFilter
          Context.Business.Users.Filter.Active = FBEnumerations.UserActiveType.Active
          Context.Business.Users.Filter.ProjectID = Context.Project.ProjectID
          Context.Business.Users.Filter.Name = evalObj.ToString
          Context.Business.Users.Fill()
          filteredUser = Context.Business.Users.FindUser(evalObj.ToString)
        End If
        If filteredUser IsNot Nothing Then Return filteredUser.UserID

        'Is String?  Sweep for a user with that login name or WinLogonID  Return of user is safe and complete..
      ElseIf TypeOf evalObj Is String AndAlso Integer.TryParse(evalObj.ToString, intuserid) = False Then
        Context.Business.Users.Filter = New UserFilter
        Context.Business.Users.Filter.Active = FBEnumerations.UserActiveType.Active
        Context.Business.Users.Filter.ProjectID = Context.Project.ProjectID
        Context.Business.Users.Fill()

        Dim filteredUser As User = Context.Business.Users.FindUser(evalObj.ToString)
        If filteredUser IsNot Nothing Then Return filteredUser.UserID
      Else
        If Not Integer.TryParse(evalObj.ToString, intuserid) Then
          Throw New Exception(My.Resources.Resources.Routing_Rules_String9 _
                                     & "-" & My.Resources.Resources.Routing_Rules_String38 _
                                     & ": " & My.Resources.Resources.Routing_Rules_String90)
        End If
      End If
      ' Every unresolved value is logged under the could-not-match error code, keyed by a
      ' millisecond timestamp string, and the caller gets -1000.
      Context.Business.LogException(FBEnumerations.ErrorCodes.Workflow_Error_RouteItem_Could_Not_Match_User_Or_Group, New Exception("Could not match '" & evalObj.ToString & "' to a User/Group"), String.Empty, DateTime.Now.ToString("MMddyyyyHHmmssfff"))
      Return -1000
    End Function

    ''' <summary>
    ''' Each successful path clears the route step's Users and Groups, fills them, calls
    ''' UpdateUserList and resets UserID to 0. The order of tests matters: numeric text such as "12"
    ''' is taken as a user id before the comma or name checks, and text that matches no group or
    ''' user leaves the step unchanged without logging.
    ''' </summary>
    Private Sub SetRIUsersAndGroups(evalObj As Object)
      If evalObj Is Nothing Then Exit Sub

      Dim valueUser As Long
      If TypeOf evalObj Is List(Of Object) Then
        '1. Could a list of users and groups to set
        Dim useList As List(Of Object) = CType(evalObj, List(Of Object))
        ' Elements that are not a User, a Group or a Long-parseable value are skipped silently, so
        ' a list holding only such elements leaves the step with empty lists.
        Context.RouteStep.Users.Clear()
        Context.RouteStep.Groups.Clear()
        For Each UserOrGroupObject As Object In useList
          If TypeOf UserOrGroupObject Is User Then
            Dim userItem As User = UserOrGroupObject
            Context.RouteStep.Users.Add(userItem)
            Continue For
          End If
          If TypeOf UserOrGroupObject Is Group Then
            Dim groupItem As Group = UserOrGroupObject
            Context.RouteStep.Groups.Add(groupItem)
            Continue For
          End If
          ' Numeric elements are loaded as User objects by id through GetObjectItem.
          If UserOrGroupObject IsNot Nothing AndAlso Long.TryParse(UserOrGroupObject.ToString, valueUser) Then
            'it is a User ID
            Dim userItem As User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, valueUser)
            Context.RouteStep.Users.Add(userItem)
            Continue For
          End If
        Next
        ' UpdateUserList runs once after all elements are added, not per element.
        Context.RouteStep.UpdateUserList()
        Context.RouteStep.UserID = 0
      ElseIf TypeOf evalObj Is List(Of User) Then
        '.Expect a User list
        Context.RouteStep.Users.Clear()
        Context.RouteStep.Groups.Clear()
        For Each userItem As User In evalObj
          Context.RouteStep.Users.Add(userItem)
        Next
        Context.RouteStep.UpdateUserList()
        Context.RouteStep.UserID = 0
      ElseIf TypeOf evalObj Is User Then
        Context.RouteStep.Users.Clear()
        Context.RouteStep.Groups.Clear()
        Dim userItem As User = evalObj
        Context.RouteStep.Users.Add(userItem)
        Context.RouteStep.UpdateUserList()
        Context.RouteStep.UserID = 0
      ElseIf TypeOf evalObj Is Group Then
        Context.RouteStep.Users.Clear()
        Context.RouteStep.Groups.Clear()
        Dim groupItem As Group = evalObj
        Context.RouteStep.Groups.Add(groupItem)
        Context.RouteStep.UpdateUserList()
        Context.RouteStep.UserID = 0
      ElseIf Long.TryParse(evalObj.ToString, valueUser) Then
        'it is a User ID
        Context.RouteStep.Users.Clear()
        Context.RouteStep.Groups.Clear()

        Dim userItem As User = Context.Business.GetObjectItem(FBEnumerations.ObjectType.User, valueUser)
        Context.RouteStep.Users.Add(userItem)
        Context.RouteStep.UpdateUserList()
        Context.RouteStep.UserID = 0

      ElseIf TypeOf evalObj Is String AndAlso CType(evalObj, String).Contains(",") AndAlso CType(evalObj, String).Split(",").Count > 1 Then
        'This is a multi value, its not actually a string.   It is in fact a picklist in which we parse out users and set their ID
        Dim itsAList As New PickList(CStr(evalObj), Context.Business)
        ' When the pick list yields no user or group, the step is left unchanged and the group or
        ' user name lookup below is not tried.
        If itsAList.HasUserOrGroup Then
          Context.RouteStep.Users.Clear()
          Context.RouteStep.Groups.Clear()
          'Has valid users.. Set then.
          Context.RouteStep.Users = itsAList.Users
          Context.RouteStep.Groups = itsAList.Groups
          Context.RouteStep.UpdateUserList()
          Context.RouteStep.UserID = 0
        End If
      ElseIf TypeOf evalObj Is String Then
        'Lets try find a group

        Context.Business.GetCollection(Context.Project.Groups)
        Dim Grp As Group = Context.Project.Groups.FindGroup(evalObj.ToString)
        If Grp IsNot Nothing Then
          SetRIUsersAndGroups(Grp)
          Exit Sub
        End If

        'Lets try find a user
        '1. Could be a Login Name, WinLogin, or a name ID of an active user in this project
        Context.Business.Users.Filter = New UserFilter
        Context.Business.Users.Filter.Active = FBEnumerations.UserActiveType.Active
        Context.Business.Users.Filter.ProjectID = Context.Project.ProjectID
        ' Loads through GetCollection here, whereas SetRIUser refills the same shared collection
        ' with Fill.
        Context.Business.GetCollection(Context.Business.Users)
        Dim theuser As User = Context.Business.Users.FindUser(evalObj.ToString)
        If theuser IsNot Nothing Then
          SetRIUsersAndGroups(theuser)
          Exit Sub
        End If

      End If
    End Sub

    ''' <summary>
    ''' Icon shown for this action in the designer.
    ''' </summary>
    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
      Get
        Return My.Resources.Resources.ARR_VBScript_Update
      End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
      Get
        Return "Update a value.  This extended version has more options than regular Update Value."
      End Get
    End Property

    ''' <summary>
    ''' The same resource string sits in the middle of every exception message this action throws
    ''' and is what ValidateContext receives.
    ''' </summary>
    Public Overrides ReadOnly Property ShortDescription() As String
      Get
        Return My.Resources.Resources.Routing_Rules_String38
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return ShortDescription
    End Function

    ''' <summary>
    ''' Requires a term and a non-negative property; message is left untouched and values above the
    ''' last enum member still pass.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
      Return (m_ValueTerm IsNot Nothing _
       And m_updateProperty >= 0)
    End Function

#Region "IARR_ExportImport implementation"
    ''' <summary>
    ''' Export, import and resolve all forward to the term only when it implements
    ''' IARR_ExportImport, setting the term's context first; other terms are left untouched.
    ''' </summary>
    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
      If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
        m_ValueTerm.Context = Context
        CType(m_ValueTerm, IARR_ExportImport).ExportRequest()
      End If
    End Sub
    ''' <summary>
    ''' lineItems and di_Guid are passed through unchanged, so the term itself records any import
    ''' errors.
    ''' </summary>
    Public Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As System.Guid) Implements IARR_ExportImport.ImportRequest
      If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
        m_ValueTerm.Context = Context
        CType(m_ValueTerm, IARR_ExportImport).ImportRequest(lineItems, di_Guid)
      End If
    End Sub
    ''' <summary>
    ''' Resolution of a single import error line is also delegated to the term under the same type
    ''' check.
    ''' </summary>
    Public Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest
      If m_ValueTerm IsNot Nothing AndAlso GetType(IARR_ExportImport).IsAssignableFrom(m_ValueTerm.GetType) Then
        m_ValueTerm.Context = Context
        CType(m_ValueTerm, IARR_ExportImport).ImportResolveRequest(lineItem)
      End If
    End Sub
#End Region
  End Class

End Namespace
