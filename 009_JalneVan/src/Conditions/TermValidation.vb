Imports DiagramDesigner

Namespace Conditions
''' <summary>
''' Counts the documents in the routed file by divider names, separator names or document name, and
''' compares each count with NumberofPages using the chosen operator.
''' </summary>
Public Class TermValidation
    Inherits JalneVan.Condition
    Implements IARR_ExportImport

#Region "Public Enums"
    'ValidationOperator
    Public Enum ValidationOperatorEnum
        ''' <summary>
        ''' ConfigSave matches the combo value against these member names, and ConfigScreen selects
        ''' the combo row by the member's integer value. Renaming or reordering members breaks both.
        ''' </summary>
        <System.ComponentModel.Description("Exactly")> EXACTLY
        <System.ComponentModel.Description("More Than")> MORETHAN
        <System.ComponentModel.Description("Less Than")> LESSTHAN
    End Enum

    'Validation Type Enum
    Public Enum ValidationTypeEnum
        ''' <summary>
        ''' Divider is the default type for a new condition.
        ''' </summary>
        Divider
        Separator
        DocumentName
    End Enum

#End Region

#Region "Objects"

#Region "Constructors"

    Sub New()

    End Sub

#End Region

#Region "Fields"

    Private m_Name As String
    ''' <summary>
    ''' Get or set the name of the Term
    ''' </summary>
    ''' <value>The name of the Term</value>
    ''' <returns>The name of the Term</returns>
    ''' <remarks>Gets or sets the value of m_Name</remarks>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Private m_Type As ValidationTypeEnum = ValidationTypeEnum.Divider
    ''' <summary>
    ''' Get or set the validation type of the term
    ''' </summary>
    ''' <value>The validation type of the Term</value>
    ''' <returns>The validation type of the Term</returns>
    ''' <remarks>Gets or sets the value of the validation type of a Term</remarks>
    Public Property Type() As ValidationTypeEnum
        Get
            Return m_Type
        End Get
        Set(ByVal value As ValidationTypeEnum)
            m_Type = value
        End Set
    End Property

    Private m_Operator As ValidationOperatorEnum = TermValidation.ValidationOperatorEnum.EXACTLY
    ''' <summary>
    ''' Get or set the validation operator for a validation type
    ''' </summary>
    ''' <remarks>Gets or sets the validation operator of the term</remarks>
    Public Property ValidationOperator() As TermValidation.ValidationOperatorEnum
        Get
            Return m_Operator
        End Get
        Set(ByVal value As TermValidation.ValidationOperatorEnum)
            m_Operator = value
        End Set
    End Property


    ''' <summary>
    ''' Used as the count threshold for every validation type, not only for pages.
    ''' </summary>
    Private m_NumberofPages As Integer
    ''' <summary>
    ''' Get or set the number of pages currently with 1 total divider
    ''' </summary>
    ''' <value>Any integer</value>
    ''' <returns>Any integer</returns>
    ''' <remarks>Gets or sets the number of pages with a divider</remarks>
    Public Property NumberofPages() As Integer
        Get
            Return m_NumberofPages
        End Get
        Set(ByVal value As Integer)
            m_NumberofPages = value
        End Set
    End Property


    Private m_DocumentName As String
    ''' <summary>
    ''' Get or set the document name
    ''' </summary>
    ''' <value>Any document name</value>
    ''' <returns>Any document name</returns>
    ''' <remarks>Gets or sets the document name</remarks>
    Public Property DocumentName() As String
        Get
            Return m_DocumentName
        End Get
        Set(ByVal value As String)
            m_DocumentName = value
        End Set
    End Property

    ''' <summary>
    ''' Filled only for the Divider and Separator types. Switching to DocumentName keeps the earlier
    ''' names.
    ''' </summary>
    Private m_DivSepNames As New System.Collections.Generic.List(Of String)
    ''' <summary>
    ''' Get or set the list of divider and/or separator names
    ''' </summary>
    ''' <value>Any list of divider and/or separator names</value>
    ''' <returns>Any list of divider and/or separator names</returns>
    ''' <remarks>Gets or sets the list of divider and/or separator names</remarks>
    Public Property DivSepNames() As Generic.List(Of String)
        Get
            Return m_DivSepNames
        End Get
        Set(ByVal Value As Generic.List(Of String))
            m_DivSepNames = Value
        End Set
    End Property

#End Region

#Region "Methods"



    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean

        Me.ValidateContext(Me.ShortDescription)

        ' A control of any other type is ignored, and True is still returned.
        If TypeOf (UC) Is JalneVan.Conditions.TermValidationUC Then

            Dim ValidationUC As TermValidationUC = DirectCast(UC, TermValidationUC)

            'Turn the text entry into the number of Pages
            Try
                ' Convert.ToUInt32 throws on empty, non-numeric or negative text such as "-1", and
                ' values above Integer.MaxValue overflow on assignment. Name, type and operator
                ' are not yet updated when this fails.
                Me.m_NumberofPages = Convert.ToUInt32(ValidationUC.txtBoxNumberofPages.Text)
            Catch ex As Exception
                MessageBox.Show("Invalid Value in Page Amount", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Me.m_Name = ValidationUC.txtBoxName.Text

            'Get the enum for the type
            If ValidationUC.rbSeparatorPages.Checked Then
                Me.m_Type = ValidationTypeEnum.Separator
            ElseIf ValidationUC.rbDividerPages.Checked Then
                Me.m_Type = ValidationTypeEnum.Divider
            ElseIf ValidationUC.rbDocumentName.Checked Then
                Me.m_Type = ValidationTypeEnum.DocumentName
            End If

            'Go through and check the operator and assign it to the enum
            Select Case ValidationUC.cmbComparison.SelectedValue.ToString
                Case "EXACTLY"
                    Me.m_Operator = ValidationOperatorEnum.EXACTLY
                Case "MORETHAN"
                    Me.m_Operator = ValidationOperatorEnum.MORETHAN
                Case "LESSTHAN"
                    Me.m_Operator = ValidationOperatorEnum.LESSTHAN
            End Select

            'Grab the list of selected objects and assign their names to our list
            If (Me.m_Type = ValidationTypeEnum.Divider Or Me.m_Type = ValidationTypeEnum.Separator) Then
                ' The saved names are replaced by the current selection. An empty selection leaves
                ' no names for Evaluate to check.
                Me.m_DivSepNames.Clear()
                For Each Item In ValidationUC.listBoxDivsSeps.SelectedItems
                    Me.m_DivSepNames.Add(Item.ToString)
                Next
            ElseIf (Me.m_Type = ValidationTypeEnum.DocumentName) Then
                Me.m_DocumentName = ValidationUC.txtDocumentName.Text
            End If

        End If

        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Me.ValidateContext(Me.ShortDescription)
        Dim TermValidationUC As New TermValidationUC
        TermValidationUC.Context = Me.Context


        'set the name of the term
        TermValidationUC.txtBoxName.Text = Me.m_Name
        'set the number of pages of the Terms
        TermValidationUC.txtBoxNumberofPages.Text = Me.m_NumberofPages.ToString

        'Decide the panels, checkboxes, and listboxes
        If (Me.m_Type = ValidationTypeEnum.Separator) Then

            TermValidationUC.rbSeparatorPages.Checked = True

            'Load the listbox
            Dim Separator As Separator
            Dim listPosition As Integer
            ' Filled on every open here, while ValidationTypeChanged fills only when the list is
            ' not yet filled.
            Me.Context.Project.Separators.Fill()

            For Each Separator In Me.Context.Project.Separators
                ' Items.Add returns the new index, which is used to reselect entries whose Name
                ' was saved.
                listPosition = TermValidationUC.listBoxDivsSeps.Items.Add(Separator)
                If (Me.m_DivSepNames.Contains(Separator.Name)) Then
                    TermValidationUC.listBoxDivsSeps.SelectedIndices.Add(listPosition)
                End If
            Next

            TermValidationUC.pnlDocumentName.Hide()
            TermValidationUC.pnlSeparatorDividers.Show()
        ElseIf (Me.m_Type = ValidationTypeEnum.Divider) Then
            TermValidationUC.rbDividerPages.Checked = True

            'Load the listbox
            Dim Divider As Divider
            Dim listPosition As Integer
            Me.Context.Project.Dividers.Fill()

            For Each Divider In Me.Context.Project.Dividers
                listPosition = TermValidationUC.listBoxDivsSeps.Items.Add(Divider)
                If (Me.m_DivSepNames.Contains(Divider.Name)) Then
                    TermValidationUC.listBoxDivsSeps.SelectedIndices.Add(listPosition)
                End If
            Next

            TermValidationUC.pnlDocumentName.Hide()
            TermValidationUC.pnlSeparatorDividers.Show()
        ElseIf (Me.m_Type = ValidationTypeEnum.DocumentName) Then
            TermValidationUC.rbDocumentName.Checked = True
            TermValidationUC.pnlDocumentName.Show()
            TermValidationUC.pnlSeparatorDividers.Hide()
            TermValidationUC.txtDocumentName.Text = Me.m_DocumentName
            ' The document-name panel is moved onto the divider/separator panel so that both
            ' occupy the same place.
            TermValidationUC.pnlDocumentName.Left = TermValidationUC.pnlSeparatorDividers.Left
            TermValidationUC.pnlDocumentName.Top = TermValidationUC.pnlSeparatorDividers.Top
        End If

        'Setup the combo box operator
        'If separators are not setup, disable the option in the UI
        If Me.Context.Project.EnableSeparators = False Then
            TermValidationUC.rbSeparatorPages.Enabled = False
            TermValidationUC.rbSeparatorPages.Text &= " (Separators are not enabled for this project)"
        End If


        ' Selecting by the enum's integer value relies on the table rows following the enum
        ' declaration order.
        Dim ds As DataSet = FBFunctions.DatasetFromEnumeration(Me.m_Operator)
        TermValidationUC.cmbComparison.DataSource = ds.Tables(0)
        TermValidationUC.cmbComparison.SelectedIndex = CType(Me.m_Operator, Integer)

        ' Records the type shown now, so the handler reloads the list only when the type actually
        ' changes.
        Me.TempType = Me.m_Type

        ' Attached after the radios are set above, so the initial setup does not fire the handler.
        AddHandler TermValidationUC.rbDividerPages.CheckedChanged, AddressOf Me.ValidationTypeChanged
        AddHandler TermValidationUC.rbSeparatorPages.CheckedChanged, AddressOf Me.ValidationTypeChanged
        AddHandler TermValidationUC.rbDocumentName.CheckedChanged, AddressOf Me.ValidationTypeChanged

        ' ValidationTypeChanged works on this field, so it must be set before any radio can
        ' change.
        Me._termValidationUserControl = TermValidationUC
        Return TermValidationUC
    End Function

    Dim _termValidationUserControl As TermValidationUC = Nothing
    Dim TempType As ValidationTypeEnum
    ''' <summary>
    ''' CheckedChanged fires for both the radio being unchecked and the one being checked. TempType
    ''' stops the same type from reloading twice.
    ''' </summary>
    Public Sub ValidationTypeChanged(sender As Object, e As EventArgs)
        If (_termValidationUserControl.rbSeparatorPages.Checked AndAlso Not Me.TempType = ValidationTypeEnum.Separator) Then
            _termValidationUserControl.pnlDocumentName.Hide()
            _termValidationUserControl.pnlSeparatorDividers.Show()
            TempType = ValidationTypeEnum.Separator

            'Load the listbox
            Dim SeparatorList = Me.Context.Project.Separators
            Dim Separator As Separator

            If Not SeparatorList.Filled Then
                SeparatorList.Fill()
            End If
            ' Clearing drops the on-screen selection. DivSepNames is unchanged until ConfigSave.
            _termValidationUserControl.listBoxDivsSeps.Items.Clear()
            For Each Separator In SeparatorList
                _termValidationUserControl.listBoxDivsSeps.Items.Add(Separator)
            Next

        ElseIf (_termValidationUserControl.rbDividerPages.Checked AndAlso Not Me.TempType = ValidationTypeEnum.Divider) Then
            _termValidationUserControl.pnlDocumentName.Hide()
            _termValidationUserControl.pnlSeparatorDividers.Show()
            TempType = ValidationTypeEnum.Divider
            'Load the listbox
            Dim DividerList = Me.Context.Project.Dividers
            Dim Divider As Divider

            If Not DividerList.Filled Then
                DividerList.Fill()
            End If
            _termValidationUserControl.listBoxDivsSeps.Items.Clear()
            For Each Divider In DividerList
                _termValidationUserControl.listBoxDivsSeps.Items.Add(Divider)
            Next

        ElseIf (_termValidationUserControl.rbDocumentName.Checked AndAlso Not Me.TempType = ValidationTypeEnum.DocumentName) Then
            _termValidationUserControl.pnlDocumentName.Show()
            _termValidationUserControl.pnlSeparatorDividers.Hide()
            TempType = ValidationTypeEnum.DocumentName
            _termValidationUserControl.pnlDocumentName.Left = _termValidationUserControl.pnlSeparatorDividers.Left
            _termValidationUserControl.pnlDocumentName.Top = _termValidationUserControl.pnlSeparatorDividers.Top

        End If
    End Sub

    Public Overrides Function Evaluate() As Boolean
        Me.ValidateContext(Me.ShortDescription)

        ' A DocumentName condition with no name returns False whatever the operator.
        If (Me.m_Type = ValidationTypeEnum.DocumentName) AndAlso (String.IsNullOrEmpty(Me.m_DocumentName)) Then
            'CONDITION HAS NO DATA TO EVALUATE
            'WE ARE PUTTING FALSE
            Return False
        End If

        'Add the list and compare to the amount of objects allowed
        Dim DivSepCount As Integer
        ' Every name must pass the comparison; the first failure returns False. With no names the
        ' loop does not run, and for the Divider or Separator type the result is True.
        For Each divSepName As String In Me.m_DivSepNames
            ' Reset for each name, so each count is compared on its own. For example, with EXACTLY
            ' 2 and counts 2 and 3, the result is False.
            DivSepCount = 0
            'set the filter for the divs/seps
            If Me.m_Type = ValidationTypeEnum.Divider Then
                Me.Context.File.Documents.Filter.Divider = divSepName
                Me.Context.File.Documents.Fill()
                ' TotalCount is read after a Fill with this name's filter applied.
                DivSepCount = Me.Context.File.Documents.TotalCount
            ElseIf Me.m_Type = ValidationTypeEnum.Separator Then
                Me.Context.File.Documents.Filter.Separator = divSepName
                Me.Context.File.Documents.Fill()
                DivSepCount = Me.Context.File.Documents.TotalCount
            Else
                Exit For
            End If


            'Compare the total count with the number of expected document to decide to send to PathParallel1
            Select Case Me.m_Operator
                ' Strict comparisons. With MORETHAN 3, a count of 4 passes and 3 fails. With
                ' LESSTHAN 3, a count of 2 passes and 3 fails.
                Case ValidationOperatorEnum.EXACTLY
                    If DivSepCount <> Me.m_NumberofPages Then
                        Return False
                    End If
                Case ValidationOperatorEnum.MORETHAN
                    If DivSepCount <= Me.m_NumberofPages Then
                        Return False
                    End If
                Case ValidationOperatorEnum.LESSTHAN
                    If DivSepCount >= Me.m_NumberofPages Then
                        Return False
                    End If
                Case Else
                    ' An operator value outside the enum fails the condition.
                    Return False
            End Select

        Next

        'Same check, but with the document name
        If (Me.m_Type = ValidationTypeEnum.DocumentName) AndAlso (Not String.IsNullOrEmpty(Me.m_DocumentName)) Then
            Dim DocCount As Integer

            ' Unlike the divider and separator counts, this count is also limited to the current
            ' project and to active documents.
            Me.Context.File.Documents.Filter.DocumentName = Me.m_DocumentName
            Me.Context.File.Documents.Filter.ProjectID = Me.Context.Project.ProjectID
            Me.Context.File.Documents.Filter.Status = FBEnumerations.DocumentStatus.Active
            Me.Context.File.Documents.Fill()

            DocCount = Me.Context.File.Documents.TotalCount

            'Compare the total count with the number of expected document to decide to send to PathParallel1
            Select Case Me.m_Operator
                Case ValidationOperatorEnum.EXACTLY
                    If DocCount <> Me.m_NumberofPages Then
                        Return False
                    End If
                Case ValidationOperatorEnum.MORETHAN
                    If DocCount <= Me.m_NumberofPages Then
                        Return False
                    End If
                Case ValidationOperatorEnum.LESSTHAN
                    If DocCount >= Me.m_NumberofPages Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
        End If

        ' Reached only when every comparison passed.
        Return True
    End Function


    Public Overrides Function Validate(ByRef message As String) As Boolean
        Return True
    End Function


    Public Overrides ReadOnly Property Image16x16() As Bitmap
        Get
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Value returned is a True/False depending on if the validation is met."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Validation"
        End Get
    End Property

    ''' <summary>
    ''' The output for the Console
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Nothing until a name has been configured.
        Return Me.Name
    End Function

    Public Sub ExportRequest() Implements IARR_ExportImport.ExportRequest
        'Nothing to export at this time
    End Sub

    ' ImportRequest handles preparing for the import operation.  This is when the objects are actually created in the database.
    Public Sub ImportRequest(lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, di_Guid As Guid) Implements IARR_ExportImport.ImportRequest

    End Sub

    ' ImportResolveRequest handles the process to properly attach the resolve actions that were set by the Resolve window.
    Public Sub ImportResolveRequest(lineItem As DiagramDesigner.Resources.ImportErrorLineItem) Implements IARR_ExportImport.ImportResolveRequest


    End Sub

#End Region

#End Region

End Class
End Namespace
