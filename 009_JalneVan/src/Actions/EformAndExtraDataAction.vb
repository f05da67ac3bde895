' Writes one named value either into the form data of one or more documents or into the extra data
' of the current file. The four configurable terms are the variable name, the value, the separator
' and the divider. They are kept inside m_TermsRule as ExtendedUpdate actions tagged Order 1 to 4.
' SetTerms packs them on ConfigSave, and GetTerms unpacks them into fields on ConfigScreen and
' Execute. Execute evaluates the terms against Context, then acts by TypeSelIndex, and Overwrite
' decides whether an existing entry with the same name is replaced or left unchanged.
Imports JalneVan.Conditions

Namespace Actions


  ''' <summary>
  ''' Create Form Data And Extra Data
  ''' </summary>
  ''' <remarks></remarks>
  Public Class EformAndExtraDataAction
    Inherits Action

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Persisted holder for the four terms; the term fields below are rebuilt from it by GetTerms.
    ''' </summary>
    Private m_TermsRule As Rule
    Private m_VariableTerm As Term
    Private m_ValueTerm As Term
    Private m_SeparatorTerm As Term
    Private m_DividerTerm As Term
    Private m_Overwrite As Boolean
    ''' <summary>
    ''' 0 selects form data and 1 selects extra data; -1 (no combo selection) fails Validate, and
    ''' any other value makes Execute write nothing.
    ''' </summary>
    Private m_TypeSelIndex As Integer
    ''' <summary>
    ''' 0 targets the current document; 1, 2 and 3 target the first, all, or last active documents
    ''' of the file; other values add no documents.
    ''' </summary>
    Private m_ApplyToSelIndex As Integer

    Public Property TermsRule() As Rule
      Get
        Return m_TermsRule
      End Get
      Set(ByVal Value As Rule)
        m_TermsRule = Value
      End Set
    End Property
    Public Property Overwrite() As Boolean
      Get
        Return m_Overwrite
      End Get
      Set(ByVal Value As Boolean)
        m_Overwrite = Value
      End Set
    End Property
    Public Property TypeSelIndex() As Integer
      Get
        Return m_TypeSelIndex
      End Get
      Set(ByVal Value As Integer)
        m_TypeSelIndex = Value
      End Set
    End Property
    Public Property ApplyToSelIndex() As Integer
      Get
        Return m_ApplyToSelIndex
      End Get
      Set(ByVal Value As Integer)
        m_ApplyToSelIndex = Value
      End Set
    End Property

    ''' <summary>
    ''' CType throws if UC is not an EformAndExtraDataActionUC; SetTerms then rebuilds m_TermsRule
    ''' so the persisted rule matches the fields just copied.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

      With CType(UC, EformAndExtraDataActionUC)
        m_VariableTerm = .TermUC_Variable.Term
        m_ValueTerm = .TermUC_Value.Term
        m_SeparatorTerm = .TermUC_Separator.Term
        m_DividerTerm = .TermUC_Divider.Term
        m_TypeSelIndex = .cboType.SelectedIndex
        m_ApplyToSelIndex = .cboApplyTo.SelectedIndex
        m_Overwrite = .chkOverwrite.Checked
      End With
      SetTerms()
      Return True

    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

      Dim ctl As New EformAndExtraDataActionUC

      ' GetTerms fills only term fields that are still Nothing, so terms already held in memory
      ' take precedence over those in m_TermsRule.
      GetTerms()
      ctl.TermUC_Variable.Context = Context
      ctl.TermUC_Variable.Term = m_VariableTerm

      ctl.TermUC_Value.Context = Context
      ctl.TermUC_Value.Term = m_ValueTerm

      ctl.TermUC_Separator.Context = Context
      ctl.TermUC_Separator.Term = m_SeparatorTerm

      ctl.TermUC_Divider.Context = Context
      ctl.TermUC_Divider.Term = m_DividerTerm

      ctl.cboType.SelectedIndex = m_TypeSelIndex
      ctl.cboApplyTo.SelectedIndex = m_ApplyToSelIndex

      ctl.chkOverwrite.Checked = m_Overwrite

      ' Disabling the separator input does not clear its term; a previously stored separator is
      ' still shown and saved.
      If (Not Context.Project.EnableSeparators) Then
        ctl.TermUC_Separator.Enabled = False
        ctl.lblSep.Enabled = False
      End If

      Return ctl


    End Function

    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

      Dim variableName As String
      Dim value As String
      Dim separator As String
      Dim divider As String
      Dim docs As List(Of Document)


      GetTerms()

      m_VariableTerm.Context = Context
      ' Evaluate is called on the variable and value terms without a Nothing check; Validate is
      ' the place that requires them.
      variableName = m_VariableTerm.Evaluate(Nothing).ToString()

      m_ValueTerm.Context = Context
      value = m_ValueTerm.Evaluate(Nothing).ToString()

      ' Optional terms default to an empty string, and these strings are later used as collection
      ' filter values.
      separator = ""
      If (m_SeparatorTerm IsNot Nothing) Then
        m_SeparatorTerm.Context = Context
        separator = m_SeparatorTerm.Evaluate(Nothing).ToString()
      End If

      divider = ""
      If (m_DividerTerm IsNot Nothing) Then
        m_DividerTerm.Context = Context
        divider = m_DividerTerm.Evaluate(Nothing).ToString()
      End If

      Select Case m_TypeSelIndex

        Case 0

          docs = New List(Of Document)

          'Form Data

          If (m_ApplyToSelIndex = 0) Then
            'apply just to this Document
            docs.Add(Context.Document)
          Else

            'load collection of Documents
            Dim docsColl As New DocumentCollection
            ' Restricts the collection to active documents of the current file, filtered further
            ' by the evaluated divider and separator.
            docsColl.Filter.FileID = Context.File.FileID
            docsColl.Filter.Status = FBEnumerations.DocumentStatus.Active
            docsColl.Filter.Divider = divider
            docsColl.Filter.Separator = separator
            Context.Business.GetCollection(docsColl)
            ' When nothing matches, docs stays empty and the loop below writes nothing.
            If docsColl.Count > 0 Then
              If m_ApplyToSelIndex = 1 Then
                'apply to first Document
                docsColl.Sort("SortOrder")
                docs.Add(docsColl.Item(0))
              ElseIf m_ApplyToSelIndex = 2 Then
                'apply to all Documents
                For Each d As Document In docsColl
                  docs.Add(d)
                Next
              ElseIf m_ApplyToSelIndex = 3 Then
                'apply to last Document
                docsColl.Sort("SortOrder DESC")
                docs.Add(docsColl.Item(0))
              End If
            End If

          End If

          For Each d As Document In docs
            d.EformData.Fill()

            ' A field found by name is left untouched when Overwrite is False, and Continue For
            ' also skips Sync for that document. Otherwise the value and DocumentID are set and
            ' each document is synced on its own.
            Dim eformData As EformData = d.EformData.FindEformData((variableName))
            If eformData Is Nothing Then
              eformData = d.EformData.AddNew()
              eformData.FieldName = variableName
            ElseIf Not m_Overwrite Then
              Continue For
            End If

            eformData.DocumentID = d.DocumentID
            eformData.FieldValue = value
            d.EformData.Sync()

          Next
          Exit Select

        Case 1
          Context.File.ExtraData.Fill()
          ' Takes the first ExtraData entry whose Variable equals the evaluated name, after Fill
          ' has loaded the file's current entries.
          Dim extraData As ExtraData = Context.File.ExtraData.OfType(Of ExtraData).Where(Function(x) x.Variable = variableName).FirstOrDefault()
          If extraData Is Nothing Then
            extraData = Context.File.ExtraData.AddNew()
            extraData.Variable = variableName
          ElseIf Not m_Overwrite Then
            ' The early return without Sync reports Normal, the same result as a successful write.
            Return FBEnumerations.RoutingRuleResult.Normal
          End If
          extraData.Value = value
          Context.File.ExtraData.Sync()
          Exit Select

      End Select
      Return FBEnumerations.RoutingRuleResult.Normal

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
      Get
        Return My.Resources.FB_Eform_16
      End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
      Get
        Return "Create Form Data And Extra Data and apply them to the current Document or File"
      End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
      Get
        Return "Create Form Data And Extra Data"
      End Get
    End Property

    ''' <summary>
    ''' Checks only the type selection and the two required term fields; ApplyToSelIndex and the
    ''' optional separator and divider are not examined.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean

      If m_TypeSelIndex < 0 Then
        message = "Create Form Data And Extra Data Validate Error: No Type selected"
        Return False
      End If

      If m_VariableTerm Is Nothing Then
        message = "Create Form Data And Extra Data Validate Error: Variable Name not configured"
        Return False
      End If

      If m_ValueTerm Is Nothing Then
        message = "Create Form Data And Extra Data Validate Error: Value not configured"
        Return False
      End If

      Return True

    End Function

    ''' <summary>
    ''' Does nothing when m_TermsRule is Nothing. Each pass scans every action, so if several share
    ''' an Order the last one wins. CType throws if an action with Orders 1 to 4 is not an
    ''' ExtendedUpdate.
    ''' </summary>
    Private Sub GetTerms()

      If (m_TermsRule IsNot Nothing) Then
        If m_VariableTerm Is Nothing Then
          For Each ruleAction As Action In m_TermsRule.Actions
            If ruleAction.Order = 1 Then
              Dim eu As ExtendedUpdate = CType(ruleAction, ExtendedUpdate)
              m_VariableTerm = eu.ValueTerm
            End If
          Next
        End If

        If m_ValueTerm Is Nothing Then
          For Each ruleAction As Action In m_TermsRule.Actions
            If ruleAction.Order = 2 Then
              Dim eu As ExtendedUpdate = CType(ruleAction, ExtendedUpdate)
              m_ValueTerm = eu.ValueTerm
            End If
          Next
        End If

        If m_SeparatorTerm Is Nothing Then
          For Each ruleAction As Action In m_TermsRule.Actions
            If ruleAction.Order = 3 Then
              Dim eu As ExtendedUpdate = CType(ruleAction, ExtendedUpdate)
              m_SeparatorTerm = eu.ValueTerm
            End If
          Next
        End If
        If m_DividerTerm Is Nothing Then
          For Each ruleAction As Action In m_TermsRule.Actions
            If ruleAction.Order = 4 Then
              Dim eu As ExtendedUpdate = CType(ruleAction, ExtendedUpdate)
              m_DividerTerm = eu.ValueTerm
            End If
          Next
        End If
      End If
    End Sub

    ''' <summary>
    ''' Replaces the rule with four ExtendedUpdate entries whose Orders match those GetTerms looks
    ''' for. A Nothing term is stored as Nothing, so a later GetTerms leaves that field Nothing.
    ''' </summary>
    Private Sub SetTerms()

      m_TermsRule = New Rule

      Dim eu1 As New ExtendedUpdate
      eu1.Order = 1
      eu1.ValueTerm = Me.m_VariableTerm
      m_TermsRule.Actions.Add(eu1)

      Dim eu2 As New ExtendedUpdate
      eu2.Order = 2
      eu2.ValueTerm = Me.m_ValueTerm
      m_TermsRule.Actions.Add(eu2)

      Dim eu3 As New ExtendedUpdate
      eu3.Order = 3
      eu3.ValueTerm = Me.m_SeparatorTerm
      m_TermsRule.Actions.Add(eu3)

      Dim eu4 As New ExtendedUpdate
      eu4.Order = 4
      eu4.ValueTerm = Me.m_DividerTerm
      m_TermsRule.Actions.Add(eu4)

    End Sub


  End Class

End Namespace
