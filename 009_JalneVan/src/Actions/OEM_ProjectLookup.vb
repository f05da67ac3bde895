' Routing action that finds a file in another project whose chosen fields match fields of the file
' being routed, then stores one value from that file under a variable name. ConfigScreen fills the
' settings control from the stored IDs, and ConfigSave reads them back. Execute uses them at
' routing time and needs the context's dictionary, file, document and routed item to be present.
' It filters the lookup project's files on up to three field pairs, fetches the first hit, and
' reads one field of it, either as is or as a user name turned into a user ID. Scope decides where
' the result goes: the context dictionary, or the extended properties of the routed item,
' document, file or project.
Namespace Actions
  Partial Public Class OEM_ProjectLookup
    Inherits Action
    Implements IARR_ExportImport

#Region "Declarations"
    ''' <summary>
    ''' -1 means no lookup project is set. Each from/to pair below holds field numbers: the from
    ''' field is in the current project and the to field is in the lookup project. A from field of
    ''' -1 disables the pair.
    ''' </summary>
    Private m_toProjID As Int64
    Private m_toField1 As Integer
    Private m_fromField1 As Integer
    Private m_toField2 As Integer
    Private m_fromField2 As Integer
    Private m_toField3 As Integer
    Private m_fromField3 As Integer
    ''' <summary>
    ''' Key under which Execute stores the looked-up value.
    ''' </summary>
    Private m_SVariable As String
    ''' <summary>
    ''' Field number in the lookup project whose value is read from the matched file.
    ''' </summary>
    Private m_varInput As Integer
    Private m_valOrUserRBSelect As MyCBSelection
    ''' <summary>
    ''' Selected index of cbUsrContain. In User mode, 0 makes Execute treat the value as a user name
    ''' and store that user's ID instead.
    ''' </summary>
    Private m_UserContain As Integer
    ''' <summary>
    ''' Selected index of cbScope. Execute acts on 0 to 4 to choose the destination and stores
    ''' nothing for any other value.
    ''' </summary>
    Private m_Scope As Integer
#End Region

#Region "Properties"
    Public Property ToProjID() As Int64
      Get
        Return m_toProjID
      End Get
      Set(ByVal Value As Int64)
        m_toProjID = Value
      End Set
    End Property

    Public Property ToField1() As Integer
      Get
        Return m_toField1
      End Get
      Set(ByVal Value As Integer)
        m_toField1 = Value
      End Set
    End Property

    Public Property FromField1() As Integer
      Get
        Return m_fromField1
      End Get
      Set(ByVal Value As Integer)
        m_fromField1 = Value
      End Set
    End Property
    Public Property ToField2() As Integer
      Get
        Return m_toField2
      End Get
      Set(ByVal Value As Integer)
        m_toField2 = Value
      End Set
    End Property

    Public Property FromField2() As Integer
      Get
        Return m_fromField2
      End Get
      Set(ByVal Value As Integer)
        m_fromField2 = Value
      End Set
    End Property

    Public Property ToField3() As Integer
      Get
        Return m_toField3
      End Get
      Set(ByVal Value As Integer)
        m_toField3 = Value
      End Set
    End Property

    Public Property FromField3() As Integer
      Get
        Return m_fromField3
      End Get
      Set(ByVal Value As Integer)
        m_fromField3 = Value
      End Set
    End Property

    Public Property SVariable() As String
      Get
        Return m_SVariable
      End Get
      Set(ByVal Value As String)
        m_SVariable = Value
      End Set
    End Property

    Public Property VarInput() As Integer
      Get
        Return m_varInput
      End Get
      Set(ByVal Value As Integer)
        m_varInput = Value
      End Set
    End Property

    ''' <summary>
    ''' Exposed as Integer, so callers never see the private MyCBSelection enum, and any Integer is
    ''' accepted.
    ''' </summary>
    Public Property CBSelection() As Integer
      Get
        Return m_valOrUserRBSelect
      End Get
      Set(ByVal value As Integer)
        m_valOrUserRBSelect = value
      End Set
    End Property

    Public Property UserContain() As Integer
      Get
        Return m_UserContain
      End Get
      Set(ByVal value As Integer)
        m_UserContain = value
      End Set
    End Property

    Public Property Scope() As Integer
      Get
        Return m_Scope
      End Get
      Set(ByVal value As Integer)
        m_Scope = value
      End Set
    End Property

#End Region


    ''' <summary>
    ''' Always reports valid. No setting is checked, and message is left untouched.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean

      Return True

    End Function

    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean

      ValidateContext(ShortDescription)
      ' The cast throws InvalidCastException if any other control type is passed.
      Dim sUC As OEM_ProjectLookupUC = CType(UC, OEM_ProjectLookupUC)

      m_toProjID = sUC.cbSelectProject.SelectedValue


      ' If neither radio button is checked, the previous selection is kept.
      If sUC.rbValue.Checked = True Then
        m_valOrUserRBSelect = MyCBSelection.Value
      ElseIf sUC.rbUser.Checked = True Then
        m_valOrUserRBSelect = MyCBSelection.User
      End If

      ' A pair is kept only when its current-project field is chosen. With none chosen, both
      ' halves become -1, which Execute and ExportRequest treat as unused, whatever the
      ' other-project combo shows.
      If sUC.cbmpField1.SelectedIndex = -1 Then
        m_fromField1 = -1
        m_toField1 = -1
      Else
        m_fromField1 = sUC.cbmpField1.SelectedValue
        m_toField1 = sUC.cbotherField1.SelectedValue
      End If

      If sUC.cbmpField2.SelectedIndex = -1 Then
        m_fromField2 = -1
        m_toField2 = -1
      Else
        m_fromField2 = sUC.cbmpField2.SelectedValue
        m_toField2 = sUC.cbotherField2.SelectedValue
      End If

      If sUC.cbmpField3.SelectedIndex = -1 Then
        m_fromField3 = -1
        m_toField3 = -1
      Else
        m_fromField3 = sUC.cbmpField3.SelectedValue
        m_toField3 = sUC.cbotherField3.SelectedValue
      End If

      ' Indexes are stored rather than values, so the order of items in cbUsrContain and cbScope
      ' is part of the saved settings. Reordering those items changes the meaning of existing
      ' actions.
      m_UserContain = sUC.cbUsrContain.SelectedIndex
      m_SVariable = sUC.tb_Variable.Text
      m_varInput = sUC.cbVarInput.SelectedValue
      m_Scope = sUC.cbScope.SelectedIndex

      Return True

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

      ValidateContext(ShortDescription)
      ''''''''''''''''''''''''Define a new OEM_ProjectLookupUC user control and set its current context''''''''''''''''''''''''''''
      Dim uc As New OEM_ProjectLookupUC()
      uc.UCContext = Context
      uc.Label4.Text = String.Format("Description: {0}", LongDescription)

      '''''''''''''''''''''''''''' Get all projects and assign as a listing in the combobox''''''''''''''''''''''''''''''''''''''
      Dim prjList As DataSet = Context.Business.Projects.Dataset

      uc.cbSelectProject.ValueMember = "ProjectID"
      uc.cbSelectProject.DisplayMember = "Name"
      uc.cbSelectProject.DataSource = prjList.Tables(0)

      ' With no lookup project, every project-dependent combo is cleared. Otherwise each is
      ' preselected by its stored value, so a ToProjID of 12 selects the row whose ProjectID is
      ' 12.
      If m_toProjID = -1 Then
        uc.cbSelectProject.SelectedIndex = -1
        uc.cbotherField1.SelectedIndex = -1
        uc.cbotherField2.SelectedIndex = -1
        uc.cbotherField3.SelectedIndex = -1
        uc.cbVarInput.SelectedIndex = -1
      Else
        '''''''''''''''''''''''''''' Set the preselected items in the combo list by value

        uc.cbSelectProject.SelectedValue = m_toProjID
        uc.cbotherField1.SelectedValue = m_toField1
        uc.cbotherField2.SelectedValue = m_toField2
        uc.cbotherField3.SelectedValue = m_toField3
        uc.cbVarInput.SelectedValue = m_varInput
      End If
      '''''''''''''''''''''''' Get fields from original Project''''''''''''''''''''''''''''''''''''


      Dim nonCurrentProjectFields As DataSet = Context.Project.Fields.Dataset.Copy()


      uc.cbmpField1.ValueMember = "Number"
      uc.cbmpField1.DisplayMember = "Name"
      uc.cbmpField1.DataSource = nonCurrentProjectFields.Tables(0)

      ' -1 leaves the combo empty, which ConfigSave reads back as an unused pair.
      If m_fromField1 <> -1 Then
        uc.cbmpField1.SelectedValue = m_fromField1
      Else : uc.cbmpField1.SelectedIndex = -1
      End If

      Dim nonCurrentProjectFields2 As DataSet = Context.Project.Fields.Dataset.Copy()

      uc.cbmpField2.ValueMember = "Number"
      uc.cbmpField2.DisplayMember = "Name"
      uc.cbmpField2.DataSource = nonCurrentProjectFields2.Tables(0)

      If m_fromField2 <> -1 Then

        uc.cbmpField2.SelectedValue = m_fromField2
      Else : uc.cbmpField2.SelectedIndex = -1
      End If

      Dim nonCurrentProjectFields3 As DataSet = Context.Project.Fields.Dataset.Copy()

      uc.cbmpField3.ValueMember = "Number"
      uc.cbmpField3.DisplayMember = "Name"
      uc.cbmpField3.DataSource = nonCurrentProjectFields3.Tables(0)

      If m_fromField3 <> -1 Then

        uc.cbmpField3.SelectedValue = m_fromField3
      Else : uc.cbmpField3.SelectedIndex = -1
      End If

      If m_valOrUserRBSelect = MyCBSelection.Value Then
        uc.rbValue.Checked = True
      ElseIf m_valOrUserRBSelect = MyCBSelection.User Then
        uc.rbUser.Checked = True

      End If

      ' Restores the saved indexes, so the item order that ConfigSave relies on applies here too.
      uc.cbUsrContain.SelectedIndex = m_UserContain
      uc.tb_thisProj.Text = Context.Project.Name.ToString
      uc.tb_Variable.Text = m_SVariable
      uc.cbScope.SelectedIndex = m_Scope
      Return (uc)

    End Function

    Public Overrides Function Execute() As JalneVan.FBEnumerations.RoutingRuleResult
      Dim rvalue As FBEnumerations.RoutingRuleResult

      ValidateContext(ShortDescription)

      ' Each missing context part stops the action with an exception built from resource strings,
      ' before any lookup is attempted.
      If Me.Context.Dictionary Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String35 & Chr(58) & Chr(32) & My.Resources.Routing_Rules_String16)
      If Me.Context.File Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String35 & Chr(58) & Chr(32) & My.Resources.Routing_Rules_String15)
      If Me.Context.Document Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String35 & Chr(58) & Chr(32) & My.Resources.Routing_Rules_String17)
      If Me.Context.RoutedItem Is Nothing Then Throw New Exception(My.Resources.Routing_Rules_String9 & "-" & My.Resources.Routing_Rules_String35 & Chr(58) & Chr(32) & My.Resources.Routing_Rules_String19)

      '' Get the lookup project

      Dim sourceLookup As Project = CType(Me.Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_toProjID), Project)

      ' Each active pair adds a filter condition on the lookup project's files: their to field
      ' must equal the current file's from field. For example, with FromField1 3 and ToField1 5,
      ' and field 3 of the current file holding 'A-17', only lookup files whose field 5 is 'A-17'
      ' remain.
      If m_fromField1 <> -1 Then
        sourceLookup.Files.Filter.Field(m_toField1) = Me.Context.File.Field(m_fromField1)
      End If

      If m_fromField2 <> -1 Then
        sourceLookup.Files.Filter.Field(m_toField2) = Me.Context.File.Field(m_fromField2)
      End If

      If m_fromField3 <> -1 Then
        sourceLookup.Files.Filter.Field(m_toField3) = Me.Context.File.Field(m_fromField3)
      End If

      ' Only the first matching file is fetched. If several match, the one used is whichever the
      ' collection returns first.
      sourceLookup.Files.Filter.RangeBegin = 1
      sourceLookup.Files.Filter.RangeLength = 1

      sourceLookup.Files.Fill()
      ' When nothing matches, the action returns Nothing and stores no value.
      If sourceLookup.Files.TotalCount < 1 Then Return Nothing

      Dim inputVariable As String
      Dim eP As New ExtendedProperty

      ' Value mode, and User mode with UserContain other than 0, store the field text unchanged.
      If m_valOrUserRBSelect = MyCBSelection.Value Then

        inputVariable = sourceLookup.Files(0).Field(m_varInput)
        eP.PropertyKey = m_SVariable
        eP.PropertyValue = inputVariable

      Else

        ' With UserContain 0, the field text is used as a user-name filter, and the first user
        ' found supplies the stored value as its ID in string form. No matching user ends the
        ' action with Nothing. The Name filter is set on the shared Context.Business.Users
        ' collection and stays set afterwards.
        If m_UserContain = 0 Then
          Dim ClassName As String
          ClassName = sourceLookup.Files(0).Field(m_varInput)

          Me.Context.Business.Users.Filter.Name = ClassName
          Me.Context.Business.Users.Fill()
          If Me.Context.Business.Users.TotalCount < 1 Then Return Nothing

          inputVariable = CStr(Context.Business.Users.Item(0).ID)
          eP.PropertyKey = m_SVariable
          eP.PropertyValue = inputVariable

        Else

          inputVariable = sourceLookup.Files(0).Field(m_varInput)
          eP.PropertyKey = m_SVariable
          eP.PropertyValue = inputVariable

        End If
      End If

      ' Scope 0 writes straight into the context dictionary. Scopes 1 to 4 add eP to an
      ' extended-property collection and call Sync on it right away.
      Select Case m_Scope

        Case 0

          Me.Context.Dictionary(m_SVariable) = inputVariable

        Case 1

          Me.Context.RoutedItem.ExtendedProperties.Add(eP)
          Me.Context.RoutedItem.ExtendedProperties.Sync()

        Case 2

          Me.Context.Document.ExtendedProperties.Add(eP)
          Me.Context.Document.ExtendedProperties.Sync()

        Case 3

          Me.Context.File.ExtendedProperties.Add(eP)
          Me.Context.File.ExtendedProperties.Sync()

        Case 4

          Me.Context.Project.ExtendedProperties.Add(eP)
          Me.Context.Project.ExtendedProperties.Sync()

      End Select

      Return rvalue

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
      Get
        Return My.Resources.ARR_ProjectLookup
      End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
      Get
        Return "You can use this action to compare fields from the current routed document's project to another selected project.  3 Field compares are allowed and then if they return true, a variable will be set."

      End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
      Get
        Return My.Resources.Routing_Rules_String35
      End Get
    End Property

    Public Overrides Function ToString() As String
      ' Text is built from the lookup project only when there is a context and a positive project
      ' ID. Otherwise only the short description is returned.
      If Not (Context Is Nothing) And m_toProjID > 0 Then
        Dim toPrj As Project
        Try
          ' Any exception while loading the stored project gives the reset message instead of a
          ' description.
          toPrj = CType(Context.Business.GetObjectItem(FBEnumerations.ObjectType.Project, m_toProjID), Project)
        Catch caught As Exception
          Return String.Format("{0}: Needs to be reset", ShortDescription)
        End Try
        ' The field is found by its Number, so gaps in the numbering do not matter.
        toPrj.Fields.Filter.Sort = "Number"
        ' The field list is filled only if it is not filled yet, and only after the sort has been
        ' set.
        If Not (toPrj.Fields.Filled) Then
          toPrj.Fields.Fill()
        End If
        Dim fld As Field = toPrj.Fields.FindField(CLng(Me.VarInput))
        If fld Is Nothing Then Return String.Format("{0}: Needs to be reset", ShortDescription)
        ' fld is formatted through its own ToString.
        Return String.Format("{0}: Lookup Field '{1}' from Project '{2}'", ShortDescription, fld, toPrj.Name)
      Else
        Return ShortDescription
      End If
    End Function

  End Class
End Namespace
