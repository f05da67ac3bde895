' Defines one field of a project: its type, formatting, validation settings and its role in
' linking to another project's records. Every setter that records a change moves the inherited
' sync flag from NoChange to Edit, and other states are left as they are. Save checks the name and
' number against the project's stored fields and gives a new field the next order. It also keeps
' the key, key visual, sort and separated-relation flags on one field of the project, then hands
' off to the base save. For a project-link field, the GetProjectLink methods find the business
' object through the parent tree and query the linked project for key and display pairs, returned
' either as a DataSet or as a FileCollection. GetCascadeFieldDataSet gets the values for cascading
' lists by running a report.
Imports ProjectLink
Imports Core.Extensions.IEnumerableExtensions

''' <summary>
''' Marked for .NET serialization, so every instance field below, including the option list and the
''' DataSet members, travels with a serialized Field.
''' </summary>
<Serializable()> _
Public Class Field
	Inherits Base
#Region "Private Member Variables"

	Private m_ProjectID As Long = 0
	Private m_Number As Long = 0
	Private m_Name As String = String.Empty
	''' <summary>
	''' A Field created without a type is a Text field, and IsValidFieldValue accepts any value for
	''' that type.
	''' </summary>
	Private m_Type As FBEnumerations.FieldType = FBEnumerations.FieldType.Text
	Private m_Display As Boolean = False
	''' <summary>
	''' Starts at 1, but Save overwrites it for a field whose ID is still 0 with one more than the
	''' highest order found in the project.
	''' </summary>
	Private m_Order As Long = 1
	Private m_Required As Boolean = False
	Private m_KeyField As Boolean = False
	Private m_KeyVisualField As Boolean = False
	Private m_SortField As Boolean = False
	Private m_Unique As Boolean = False
	Private m_MinLen As Long = 0
	Private m_MaxLen As Long = 0
	''' <summary>
	''' Each instance gets its own list, so FieldOptions holds an empty list rather than Nothing
	''' until a caller assigns something else.
	''' </summary>
	Private m_FieldOptions As New ArrayList
	Private m_ProjectLinkID As Long = 0
	Private m_DefaultValue As String = String.Empty
	Private m_Mask As String = String.Empty
	Private m_KeyVisualMask As String = String.Empty
	Private m_SepRelation As Boolean = False
	Private m_DoubleEnter As Boolean = False
	Private m_ShowOnHomePage As Boolean = False
	Private m_RemoteID As Long = 0
	Private m_StorePLinkDataSet As Boolean = False
	Private m_PLinkDataSet As DataSet = Nothing
	Private m_CascadeDataSet As DataSet = Nothing
	Private m_EnableFBDrive As Boolean = False
	Private m_FBDriveSortOrder As Integer = 0
	Private m_CascadeParentField As Integer = 0
	Private m_CascadeOptProjectId As Long
	Private m_RelatedProject As Integer = 0
	Private m_RelatedKeyField As Integer = 0
	Private m_RelatedKeyVisualField As Integer = 0
	Private m_CascadeLevel As Integer = 0
	''' <summary>
	''' The string literal is converted to a Date when the object is built, so a Field that never
	''' had its dates set reports this date instead of the Date type's default.
	''' </summary>
	Private m_CreatedDate As Date = "1990/01/01"
	Private m_CreatedByID As Long = 0
	Private m_ModifiedDate As Date = "1990/01/01"
	Private m_ModifiedByID As Long = 0
	''' <summary>
	''' Nullable, unlike the other numeric settings, so it can hold no value at all; it starts with
	''' none.
	''' </summary>
	Private m_MinimumValue As Int32?
	Private m_MaximumValue As Int32?
	Private m_DisplayLeadingZero As Boolean = False
	Private m_DecimalSeparator As String = "."
	Private m_ThousandthsSeparator As String = ","
	Private m_LabelCharacter As String = String.Empty
	Private m_TrailingLabelCharacter As String = String.Empty
	''' <summary>
	''' Two digits by default; like several numeric-format setters below, its setter does not touch
	''' the sync flag.
	''' </summary>
	Private m_DecimalDigits As Integer = 2
	Private m_DecimalRounding As Integer = 0
	Private m_CalculationFormula As String = String.Empty
	Private m_LineItemSumField As Long = 0
	Private m_Status As Boolean = True
	Private m_ProjectLinkFiles As FileCollection = Nothing

#End Region

#Region "Properties"

	''' <summary>
	''' Every setter written this way marks the object Edit only when the flag is still NoChange, so
	''' a flag already in another state (for example a new object) is not downgraded to Edit.
	''' </summary>
	Public Property ProjectID() As Long
		Get
			Return m_ProjectID
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ProjectID = value
		End Set
	End Property

	''' <summary>
	''' Exposes the inherited object ID. Save treats 0 as an unsaved field: only then does it assign
	''' the order and reject a number that is already used.
	''' </summary>
	Public Property FieldID() As Long
		Get
			Return m_ObjectID
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ObjectID = value
		End Set
	End Property


	''' <summary>
	''' The setter stores the value after CleanupString, but the constructors write m_Name directly
	''' and skip it. Save uses this name to look for a different field with the same name.
	''' </summary>
	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Name = CleanupString(value)
		End Set
	End Property

	''' <summary>
	''' Stored as Long but exposed as Int32. Save rejects 0. The number also builds the "FieldN" and
	''' "FIELDN" column and filter names used by the link queries.
	''' </summary>
	Public Property Number() As Int32
		Get
			Return m_Number
		End Get
		Set(value As Int32)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Number = value
		End Set
	End Property

	'Are we wanting to display this field in letters?
	Public Property Display() As Boolean
		Get
			Return m_Display
		End Get
		Set(value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Display = value
		End Set
	End Property

	'What order are we wanting to display this field in letters?
	Public Property Order() As Long
		Get
			Return m_Order
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Order = value
		End Set
	End Property

	'contains the mask string for data in this field
	Public Property Mask() As String
		Get
			Return m_Mask
		End Get
		Set(value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_Mask = value
		End Set
	End Property

	'is this the key field for a project link?
	Public Property KeyField() As Boolean
		Get
			Return m_KeyField
		End Get
		Set(value As Boolean)
			' If this field is saved with the flag set, Save clears it on every other field of the
			' parent project and saves those fields, so no other field there keeps it.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_KeyField = value
		End Set
	End Property

	'is this the key visual field for a project link?
	Public Property KeyVisualField() As Boolean
		Get
			Return m_KeyVisualField
		End Get
		Set(value As Boolean)
			' Save removes this flag from the project's other fields in the same way as KeyField.
			' On the linked project, the key visual field's number names the KeyVisualValue column
			' and the sort column.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_KeyVisualField = value
		End Set
	End Property

	'is this a required field?
	Public Property Required() As Boolean
		Get
			Return m_Required
		End Get
		Set(value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_Required = value
		End Set
	End Property

	'field min length
	Public Property MinLen() As Long
		Get
			Return m_MinLen
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_MinLen = value
		End Set
	End Property

	'field max length
	Public Property MaxLen() As Long
		Get
			Return m_MaxLen
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_MaxLen = value
		End Set
	End Property

	'field we sort by?
	Public Property SortField() As Boolean
		Get
			Return m_SortField
		End Get
		Set(value As Boolean)
			' Save makes this flag exclusive within the project. GetProjectLinkDataSet sorts by
			' the linked project's sort field only on its masked path.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_SortField = value
		End Set
	End Property

	'Is this a unique field?
	Public Property Unique() As Boolean
		Get
			Return m_Unique
		End Get
		Set(value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Unique = value
		End Set
	End Property

	'This enumeration determines what type of data can be entered into field fields.
	Public Property Type() As FBEnumerations.FieldType
		Get
			Return m_Type
		End Get
		Set(value As FBEnumerations.FieldType)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Type = value
		End Set
	End Property

	'This collection contains the values if this field has a set of predefined values.
	Public Property FieldOptions() As ArrayList
		Get
			' The getter returns the live list, so adding or removing items through it changes the
			' field without setting the sync flag. Only assigning a new list marks the object
			' Edit.
			Return m_FieldOptions
		End Get
		Set(value As ArrayList)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_FieldOptions = value
		End Set
	End Property

	'If this field is of type Project Link, what Project ID is it tied to.
	Public Property ProjectLinkID() As Long
		Get
			' The link methods query this project ID unless they are given an override greater
			' than 0.
			Return m_ProjectLinkID
		End Get
		Set(value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_ProjectLinkID = value
		End Set
	End Property

	'What is the default value for this field?
	Public Property DefaultValue() As String
		Get
			Return m_DefaultValue
		End Get
		Set(value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_DefaultValue = value
		End Set
	End Property

	'Contains the mask string for data in this field
	Public Property KeyVisualMask() As String
		Get
			' On the linked project's key visual field, a non-empty mask selects the masked,
			' cacheable path of GetProjectLinkDataSet. Its $$Fn$$ tokens are replaced with row
			' values there.
			Return m_KeyVisualMask
		End Get
		Set(ByVal value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			  m_KeyVisualMask = value
		End Set
	End Property

	'should we separate option key with a vertical bar when it is a separated relationship?
	Public Property SepRelation() As Boolean
		Get
			Return m_SepRelation
		End Get
		Set(ByVal Value As Boolean)
			' Save keeps this flag on one field of the project in the same way as the key flags.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_SepRelation = Value
		End Set
	End Property

	'should we double-enter this field when creating or modifying a file?
	Public Property DoubleEnter() As Boolean
		Get
			Return m_DoubleEnter
		End Get
		Set(ByVal Value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DoubleEnter = Value
		End Set
	End Property

	'should we show this field on the homepage when the project is selected?
	Public Property ShowOnHomePage() As Boolean
		Get
			Return m_ShowOnHomePage
		End Get
		Set(ByVal Value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ShowOnHomePage = Value
		End Set
	End Property

	''' <summary>
	''' Unlike most setters here, this one leaves the sync flag alone, as do the setters for the
	''' store flag, the cascade and related settings, the value bounds, the leading-zero and decimal
	''' settings, status, formula and line-item sum. Changing only these does not mark the object
	''' Edit.
	''' </summary>
	Public Property RemoteID() As Long
		Get
			Return m_RemoteID
		End Get
		Set(ByVal value As Long)
			m_RemoteID = value
		End Set
	End Property

	Public Property StorePLinkDataset() As Boolean
		Get
			Return m_StorePLinkDataSet
		End Get
		Set(ByVal value As Boolean)
			m_StorePLinkDataSet = value
		End Set
	End Property

	Public Property EnableFBDrive As Boolean
		Get
			Return m_EnableFBDrive
		End Get
		Set(ByVal value As Boolean)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			 m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_EnableFBDrive = value
		End Set
	End Property

	Public Property FBDriveSortOrder As Int32
		Get
			Return m_FBDriveSortOrder
		End Get
		Set(ByVal value As Int32)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			 m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_FBDriveSortOrder = value
		End Set
	End Property

	Public Property CascadeParentField() As Integer
		Get
			Return m_CascadeParentField
		End Get
		Set(ByVal Value As Integer)
			m_CascadeParentField = Value
		End Set
	End Property

	Public Property CascadeOptProjectId() As Long
		Get
			Return m_CascadeOptProjectId
		End Get
		Set(ByVal value As Long)
			m_CascadeOptProjectId = value
		End Set
	End Property

	Public Property RelatedProject() As Integer
		Get
			Return m_RelatedProject
		End Get
		Set(ByVal Value As Integer)
			m_RelatedProject = Value
		End Set
	End Property

	Public Property RelatedKeyField() As Integer
		Get
			Return m_RelatedKeyField
		End Get
		Set(ByVal Value As Integer)
			m_RelatedKeyField = Value
		End Set
	End Property

	Public Property RelatedKeyVisualField() As Integer
		Get
			Return m_RelatedKeyVisualField
		End Get
		Set(ByVal Value As Integer)
			m_RelatedKeyVisualField = Value
		End Set
	End Property

	Public Property CascadeLevel() As Integer
		Get
			Return m_CascadeLevel
		End Get
		Set(ByVal Value As Integer)
			m_CascadeLevel = Value
		End Set
	End Property

	Public Property CreatedDate() As Date
		Get
			Return m_CreatedDate
		End Get
		Set(ByVal Value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_CreatedDate = Value
		End Set
	End Property

	Public Property CreatedByID() As Long
		Get
			Return m_CreatedByID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_CreatedByID = Value
		End Set
	End Property

	Public Property ModifiedDate() As Date
		Get
			Return m_ModifiedDate
		End Get
		Set(ByVal Value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ModifiedDate = Value
		End Set
	End Property

	Public Property ModifiedByID() As Long
		Get
			Return m_ModifiedByID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ModifiedByID = Value
		End Set
	End Property

	Public Property MinimumValue() As Int32?
		Get
			Return m_MinimumValue
		End Get
		Set(ByVal Value As Int32?)
			m_MinimumValue = Value
		End Set
	End Property

	Public Property MaximumValue() As Int32?
		Get
			Return m_MaximumValue
		End Get
		Set(ByVal Value As Int32?)
			m_MaximumValue = Value
		End Set
	End Property

	Public Property DisplayLeadingZero() As Boolean
		Get
			Return m_DisplayLeadingZero
		End Get
		Set(ByVal Value As Boolean)
			m_DisplayLeadingZero = Value
		End Set
	End Property

	Public Property DecimalSeparator() As String
		Get
			Return m_DecimalSeparator
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			   m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DecimalSeparator = Value
		End Set
	End Property

	Public Property ThousandthsSeparator() As String
		Get
			Return m_ThousandthsSeparator
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			   m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ThousandthsSeparator = Value
		End Set
	End Property

	Public Property LabelCharacter() As String
		Get
			Return m_LabelCharacter
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_LabelCharacter = Value
		End Set
	End Property

	Public Property TrailingLabelCharacter() As String
		Get
			Return m_TrailingLabelCharacter
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
			  m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_TrailingLabelCharacter = Value
		End Set
	End Property

	Public Property DecimalDigits() As Integer
		Get
			Return m_DecimalDigits
		End Get
		Set(ByVal Value As Integer)
			m_DecimalDigits = Value
		End Set
	End Property

	Public Property DecimalRounding() As Integer
		Get
			Return m_DecimalRounding
		End Get
		Set(ByVal Value As Integer)
			m_DecimalRounding = Value
		End Set
	End Property

	Public Property Status() As Boolean
		Get
			Return m_Status
		End Get
		Set(ByVal Value As Boolean)
			m_Status = Value
		End Set
	End Property

	Public Property CalculationFormula() As String
		Get
			Return m_CalculationFormula
		End Get
		Set(ByVal Value As String)
			m_CalculationFormula = Value
		End Set
	End Property

	Public Property LineItemSumField() As Long
		Get
			Return m_LineItemSumField
		End Get
		Set(ByVal Value As Long)
			m_LineItemSumField = Value
		End Set
	End Property

	''' <summary>
	''' Runs in a fixed order: it finds the business and project parents, checks the name, assigns
	''' the order, checks the number, clears the exclusive flags on sibling fields and saves them,
	''' and then runs the base save. Every check throws an FBException before any Save call is made,
	''' so a rejected field writes nothing.
	''' </summary>
	Public Overrides Function Save() As Long
		'There cannot be any fields with the same name or number in the project 
		Dim FBBusiness As JalneVan.Business.BaseBusiness
		' A business object in the parent tree is required. The exception passes the (Nothing)
		' business object along with the error code.
		FBBusiness = FindParent(FBEnumerations.ObjectType.Business)
		If FBBusiness Is Nothing Then
			Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), FBBusiness)
		End If
		Dim FBProject As Project
		' If looking up the project parent throws, the business is asked to make a base object
		' parent for this field. A Nothing result from either route reaches the check below.
		Try
			FBProject = FindParent(FBEnumerations.ObjectType.Project)
		Catch ex As Exception
			FBProject = FBBusiness.MakeBaseObjectParent(Me)
		End Try

		If FBProject Is Nothing Then
			Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Field is not associated with a Project object"), FBBusiness)
		End If


		' The duplicate checks run against this collection, which is made through the business for
		' the project and filled here, not against the collection in m_Parent.
		Dim FBFields As FieldCollection = FBBusiness.MakeObjectItem("Fields", FBProject)
		FBFields.Fill()

		Dim tmpField As Field
		' A match with the same FieldID is this field being saved again and passes. A match with
		' any other ID throws Field_Name_Already_Exists.
		tmpField = FBFields.FindField(Name)
		If Not tmpField Is Nothing Then
			If tmpField.FieldID <> FieldID Then _
			   Throw New FBException(FBEnumerations.ErrorCodes.Field_Name_Already_Exists, New Exception(Name & " already exists."), FBBusiness)

		End If

		'Automatically increment the field order
		' based upon the highest order of the fields.
		Dim FieldNumberExists As Boolean = False
		Dim Fld As Field
		Dim Order As Long = 0
		' One pass records whether the number is taken and finds the highest order. For example,
		' orders 1, 4 and 2 give Order 4, so a new field gets order 5 and drive sort order 5. An
		' empty project gives 0, so the new field gets 1.
		For Each Fld In FBFields
			If Fld.Number = m_Number Then _
			  FieldNumberExists = True

			If Fld.Order > Order Then _
			   Order = Fld.Order

		Next

		' Only an unsaved field is given an order. The values are written to the backing fields,
		' so this step does not change the sync flag.
		If m_ObjectID = 0 Then
			m_Order = Order + 1
			m_FBDriveSortOrder = m_Order
		End If

		' This check applies only to new fields, because a saved field would always find its own
		' number in the collection.
		If m_ObjectID = 0 And FieldNumberExists Then _
		  Throw New FBException(FBEnumerations.ErrorCodes.Field_Number_Already_Exists, New Exception(Name & " already exists."), FBBusiness)

		' This check comes after the others. A new field numbered 0 whose number is already used
		' therefore reports Field_Number_Already_Exists rather than Field_Number_Equals_Zero.
		If m_Number = 0 Then Throw New FBException(FBEnumerations.ErrorCodes.Field_Number_Equals_Zero, New Exception(Me.Name + " equals zero."), FBBusiness)

		'Remove the flag from all of the other fields in this project if necessary.
		'This is handled here so it doesn't get overridden by changes in the client.
		Dim Parent As Object = m_Parent
		' Clearing happens only when the parent is a Project, or a FieldCollection whose parent is
		' a Project. With any other parent the method goes straight to the base save.
		If Not Parent Is Nothing Then
			If TypeOf (Parent) Is FieldCollection Then Parent = Parent.Parent
			If TypeOf (Parent) Is Project Then
				Dim ClearFields As New ArrayList
				Dim ClearField As JalneVan.Field
				Dim FParentProject As JalneVan.Project = Parent
				' Works on the parent project's own Fields instances and fills them only when they
				' are not yet filled, so fields already loaded there are the ones changed and
				' saved.
				If Not FParentProject.Fields.Filled Then FParentProject.Fields.Fill()

				' The four blocks work the same way. Each finds the other fields holding the flag
				' and clears it through the setter, which marks them Edit. The Contains check
				' lists a field that loses two flags only once, so it is saved once.
				If KeyField Then
					For Each ClearField In FParentProject.Fields
						If ClearField.FieldID <> Me.FieldID And ClearField.KeyField Then
							ClearField.KeyField = False
							If Not ClearFields.Contains(ClearField) Then ClearFields.Add(ClearField)
						End If
					Next
				End If

				If KeyVisualField Then
					For Each ClearField In FParentProject.Fields
						If ClearField.FieldID <> Me.FieldID And ClearField.KeyVisualField Then
							ClearField.KeyVisualField = False
							If Not ClearFields.Contains(ClearField) Then ClearFields.Add(ClearField)
						End If
					Next
				End If

				If SortField Then
					For Each ClearField In FParentProject.Fields
						If ClearField.FieldID <> Me.FieldID And ClearField.SortField Then
							ClearField.SortField = False
							If Not ClearFields.Contains(ClearField) Then ClearFields.Add(ClearField)
						End If
					Next
				End If

				If SepRelation Then
					For Each ClearField In FParentProject.Fields
						If ClearField.FieldID <> Me.FieldID And ClearField.SepRelation Then
							ClearField.SepRelation = False
							If Not ClearFields.Contains(ClearField) Then ClearFields.Add(ClearField)
						End If
					Next
				End If

				'Save the cleared fields.
				For Each ClearField In ClearFields
					' Each cleared field's Save runs this same method for that field before this
					' field is saved. That field no longer holds any flag this field holds, so its
					' pass cannot take those flags back from this field.
					ClearField.Save()
				Next
			End If
		End If

		' The base save runs last, and its Long result is the method's result.
		Return MyBase.Save()
	End Function

	Friend Overrides Sub WireCollections()
		' Adds nothing to the base wiring. Each constructor calls it after setting m_ObjectType.
		MyBase.WireCollections()
	End Sub
#End Region

#Region "Constructors"

	''' <summary>
	''' Every constructor sets the object type first and then wires collections. Values are written
	''' straight to the backing fields, so the name skips CleanupString and the sync flag is not
	''' changed.
	''' </summary>
	Public Sub New()
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String, ByVal Number As Long)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		WireCollections()
	End Sub

	''' <summary>
	''' An Order passed here lasts only until the first save of an unsaved field, when Save replaces
	''' it with the next order in the project.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal Number As Long,
	ByVal Type As FBEnumerations.FieldType,
	ByVal Order As Long)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		m_Type = Type
		m_Order = Order
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String, ByVal Number As Long,
	ByVal Type As FBEnumerations.FieldType, ByVal Order As Long,
	ByVal Required As Boolean)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		m_Type = Type
		m_Order = Order
		m_Required = Required
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String, ByVal Number As Long,
	ByVal Type As FBEnumerations.FieldType, ByVal Order As Long,
	ByVal Required As Boolean, ByVal Unique As Boolean)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		m_Type = Type
		m_Order = Order
		m_Required = Required
		m_Unique = Unique
		WireCollections()
	End Sub

	''' <summary>
	''' Key flags set here are not made exclusive yet; the other fields lose them only when this
	''' field is saved through a Project parent.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal Number As Long,
	ByVal Type As FBEnumerations.FieldType, ByVal Order As Long,
	ByVal Required As Boolean, ByVal Unique As Boolean,
	ByVal KeyField As Boolean, ByVal KeyVisualField As Boolean)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		m_Type = Type
		m_Order = Order
		m_Required = Required
		m_Unique = Unique
		m_KeyField = KeyField
		m_KeyVisualField = KeyVisualField
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String, ByVal Number As Long,
	ByVal Type As FBEnumerations.FieldType, ByVal Order As Long,
	ByVal Required As Boolean, ByVal Unique As Boolean,
	ByVal KeyField As Boolean, ByVal KeyVisualField As Boolean,
	ByVal MinLen As Long, ByVal MaxLen As Long)
		MyBase.New()
		m_ObjectType = FBEnumerations.ObjectType.Field
		m_Name = Name
		m_Number = Number
		m_Type = Type
		m_Order = Order
		m_Required = Required
		m_Unique = Unique
		m_KeyField = KeyField
		m_KeyVisualField = KeyVisualField
		m_MinLen = MinLen
		m_MaxLen = MaxLen
		WireCollections()
	End Sub
#End Region

#Region "Public Methods"

	''' <summary>
	''' Builds a display label from the argument alone and does not read m_Type, so it can label any
	''' field type.
	''' </summary>
	Public Function GetFieldTypeText(ByVal InType As FBEnumerations.FieldType) As String
		Select Case InType
			Case FBEnumerations.FieldType.Text
				Return "Text"
			Case FBEnumerations.FieldType.Number
				Return "Number"
			Case FBEnumerations.FieldType.DateField
				Return "Date"
			Case FBEnumerations.FieldType.TerminalDigit
				Return "Terminal Digit"
			Case FBEnumerations.FieldType.AutoCounter
				Return "Auto-Counter"
			Case FBEnumerations.FieldType.OptionList
				Return "Option List"
			Case FBEnumerations.FieldType.AutoText
				Return "Auto-Text"
			Case FBEnumerations.FieldType.Special1
				Return "Special 1"
			Case FBEnumerations.FieldType.ProjectLink
				Return "Project Link"
			Case Else
				Return 1
		End Select
	End Function

	''' <summary>
	''' Returns the stored name, so a Field prints as its name wherever ToString is used.
	''' </summary>
	Public Overrides Function ToString() As String
		Return m_Name
	End Function

	''' <summary>
	''' The override does nothing, so no child IDs are updated for a field.
	''' </summary>
	Public Overrides Sub UpdateChildIDs()
	End Sub


	''' <summary>
	''' The business object comes from the parent tree, and the linked project is this field's own
	''' ProjectLinkID.
	''' </summary>
	Public Function GetProjectLinkDataSet() As DataSet
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		Return GetProjectLinkDataSet(fbBusiness, 0)

	End Function

	''' <summary>
	''' With canCache, caching depends on whether the term is empty. Without it, the call skips the
	''' cache and asks for rows starting at 0 with the configured range length.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal searchTerm As String, Optional ByVal canCache As Boolean = True) As DataSet
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		If (canCache) Then
			Return GetProjectLinkDataSet(fbBusiness, 0, searchTerm)
		Else
			Return GetProjectLinkDataSet(fbBusiness, 0, searchTerm, False, 0, FBFunctions.ProjectLinkRangeLength())
		End If
	End Function

	''' <summary>
	''' An exact key lookup: no cache, range 1 of length 1, no wildcard. A call with a single string
	''' argument binds here rather than to the search overload, because this one needs no default
	''' filled in. Pass canCache to reach the search overload.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal keyValue As String) As DataSet
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		Return GetProjectLinkDataSet(fbBusiness, 0, String.Empty, False, 1, 1, keyValue, False)
	End Function

	Public Function GetProjectLinkDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness) As DataSet
		Return GetProjectLinkDataSet(FBBusiness, 0)
	End Function

	''' <summary>
	''' Allows the cache, sets no search term, and requests rows from 0 with the configured range
	''' length.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness, Optional ByVal ProjectLinkIDOverride As Long = 0) As DataSet
		Return GetProjectLinkDataSet(FBBusiness, ProjectLinkIDOverride, "", True, 0, FBFunctions.ProjectLinkRangeLength())
	End Function

	''' <summary>
	''' Caching is allowed only when no term is given. For example, "" can return a cached set,
	''' while "smi" always queries.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness, Optional ByVal ProjectLinkIDOverride As Long = 0, Optional ByVal searchTerm As String = "") As DataSet
		Dim allowCache As Boolean = String.IsNullOrEmpty(searchTerm)
		Return GetProjectLinkDataSet(FBBusiness, ProjectLinkIDOverride, searchTerm, allowCache, 0, FBFunctions.ProjectLinkRangeLength())
	End Function

	''' <summary>
	''' Key lookup with the caller's choice of wildcard, passed through to SetLinkSearchFilter.
	''' Caching is always off.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness, ByVal ProjectLinkIDOverride As Long, ByVal keyValue As String, ByVal useWildCard As Boolean) As DataSet
		Return GetProjectLinkDataSet(FBBusiness, ProjectLinkIDOverride, String.Empty, False, 1, 1, keyValue, useWildCard)
	End Function

	''' <summary>
	''' Returns a DataSet whose rows carry KeyValue and KeyVisualValue columns for the linked
	''' project's records. The path depends on whether that project's key visual field has a mask.
	''' </summary>
	Public Function GetProjectLinkDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness, _
										  Optional ByVal ProjectLinkIDOverride As Long = 0, _
										  Optional ByVal searchTerm As String = "", _
										  Optional ByVal allowCachedObject As Boolean = True, _
										  Optional ByVal RangeBegin As Long = 0, _
										  Optional ByVal RangeLength As Long = 0, _
										  Optional ByVal KeyValue As String = "", _
										  Optional ByVal useWildCard As Boolean = True) As DataSet

		' An override greater than 0 wins. Zero or a negative value falls back to this field's
		' ProjectLinkID. IIf evaluates both choices and returns an Object that is converted to
		' Long.
		Dim ProjectLinkID As Long = IIf(ProjectLinkIDOverride > 0, ProjectLinkIDOverride, Me.ProjectLinkID)
		Dim Collection As New FileCollection
		Dim FileProject As Project

		' The collection is wired to the business before any filter is set or query run.
		FBBusiness.WireCollection(Collection)

		Try
			' Any exception from the lookup is replaced by a rights error with code Error_None,
			' and the original exception is not kept.
			FileProject = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectLinkID)
		Catch ex As Exception
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("You do not have rights to view linked project."), FBBusiness)
		End Try
		FileProject.Fields.Fill()
		Dim KeyMask As String = FileProject.Fields.KeyVisualField.KeyVisualMask

		' Both paths below share these two filter settings.
		Collection.Filter.ProjectID = ProjectLinkID
		Collection.Filter.ProjectLinkSearch = True

		' A non-empty key visual mask on the linked project selects this masked path; there the
		' range, search term and key value arguments apply only when the cache is not allowed.
		If KeyMask <> String.Empty Then
			' The cache is keyed by the linked project ID and, when allowed, is read before any
			' query; an entry that is not a DataSet is ignored and rebuilt.
			Dim cachedDatasetObj As Object = FBBusiness.CacheProjectLinkDatasets.GetValue(ProjectLinkID)
			If allowCachedObject AndAlso cachedDatasetObj IsNot Nothing AndAlso TypeOf (cachedDatasetObj) Is DataSet Then
				'use the cached project link dataset
				Dim cacheDataset As DataSet = cachedDatasetObj
				'return here to prevent executing 
				'below logic
				Return cacheDataset
			Else

				' The masked path sorts by the linked project's sort field, while the unmasked
				' path sorts by the key visual field.
				Collection.Filter.Sort = "Field" & FileProject.Fields.SortField.Number

				' When caching is allowed, no range or search filter is set here, so the set built
				' and cached is not narrowed by any caller's term.
				If Not allowCachedObject Then SetLinkSearchFilter(Collection, FileProject, RangeBegin, RangeLength, searchTerm, KeyValue, useWildCard)

				' Both columns are added only when the query did not already return them, so the
				' row loop can always write to them.
				Dim ds As DataSet = FBBusiness.GetDataset(Collection)
				If Not ds.Tables(0).Columns.Contains("KeyValue") Then ds.Tables(0).Columns.Add(New DataColumn("KeyValue"))
				If Not ds.Tables(0).Columns.Contains("KeyVisualValue") Then ds.Tables(0).Columns.Add(New DataColumn("KeyVisualValue"))

				For Each dr As DataRow In ds.Tables(0).Rows
					' The mask is reloaded for each row because the replacements below use up its
					' tokens.
					KeyMask = FileProject.Fields.KeyVisualField.KeyVisualMask
					' KeyValue and the default KeyVisualValue are copied from the FIELDn columns
					' of the key and key visual fields.
					dr.Item("KeyValue") = dr.Item("FIELD" & FileProject.Fields.KeyField.Number)
					dr.Item("KeyVisualValue") = dr.Item("FIELD" & FileProject.Fields.KeyVisualField.Number)
					For Each Fld As Field In FileProject.Fields
						' For example, with mask "$$F2$$ - $$F5$$", FIELD2 "Smith" and FIELD5
						' "12", the pass for field 2 writes "Smith - $$F5$$" and the pass for
						' field 5 writes "Smith - 12". The trailing $$ keeps field 1 from matching
						' $$F12$$. A count of 1 replaces only the first occurrence. If no token
						' matches, KeyVisualValue stays as the key visual field's value.
						If KeyMask.ToUpper.Contains("$$F" & Fld.Number.ToString & "$$") Then
							KeyMask = Replace(KeyMask, "$$F" & Fld.Number.ToString & "$$", dr.Item("FIELD" & Fld.Number.ToString).ToString(), 1, , CompareMethod.Text)
							dr.Item("KeyVisualValue") = KeyMask
						End If

					Next
				Next

				'Cache dataset
				ds.AcceptChanges()
				' AcceptChanges first so the copy holds unchanged rows. The copy keeps only
				' KeyValue and KeyVisualValue, and that reduced set is cached when allowed and
				' returned, so a cache hit and a fresh build give the same columns.
				Dim cloneDataset As DataSet = ds.Copy()
				' The loop runs over the original set's columns while removing from the copy, so
				' the collection being enumerated is never changed. Names are compared in upper
				' case.
				For Each fieldColumn As DataColumn In ds.Tables(0).Columns
					If fieldColumn.ColumnName.ToUpper() <> "KeyValue".ToUpper() AndAlso
						fieldColumn.ColumnName.ToUpper() <> "KeyVisualValue".ToUpper() Then
						cloneDataset.Tables(0).Columns.Remove(fieldColumn.ColumnName)

					End If
				Next
				cloneDataset.AcceptChanges()
				If allowCachedObject Then FBBusiness.CacheProjectLinkDatasets.SetValue(ProjectLinkID, cloneDataset)
				Return cloneDataset
			End If
		Else

			' The unmasked path always applies the range and search filter, even when caching is
			' allowed, and it neither reads nor writes the cache.
			SetLinkSearchFilter(Collection, FileProject, RangeBegin, RangeLength, searchTerm, KeyValue, useWildCard)

			' Only the key and key visual columns are requested. If they are the same field, the
			' same name is added twice.
			Collection.Filter.PropertyList.Add("Field" & FileProject.Fields.KeyField.Number)
			Collection.Filter.PropertyList.Add("Field" & FileProject.Fields.KeyVisualField.Number)
			Collection.Filter.Sort = "Field" & FileProject.Fields.KeyVisualField.Number


			Dim dataset As DataSet = FBBusiness.GetDataset(Collection)
			' The returned FIELDn columns are renamed case-insensitively to the two names callers
			' read.
			For Each Column1 As DataColumn In dataset.Tables(0).Columns
				If Column1.ColumnName.ToUpper = "FIELD" & FileProject.Fields.KeyField.Number.ToString.ToUpper Then Column1.ColumnName = "KeyValue"
				If Column1.ColumnName.ToUpper = "FIELD" & FileProject.Fields.KeyVisualField.Number.ToString.ToUpper Then Column1.ColumnName = "KeyVisualValue"
			Next

			' When both roles use one field, the first rename makes the column KeyValue, and the
			' second test no longer matches. KeyVisualValue is therefore added as a copy, and
			' errors while copying a row are ignored.
			If FileProject.Fields.KeyField.Number = FileProject.Fields.KeyVisualField.Number Then
				Dim keyVisualCol As DataColumn = New DataColumn("KeyVisualValue")
				dataset.Tables(0).Columns.Add(keyVisualCol)

				For Each dr As DataRow In dataset.Tables(0).Rows
					Try
						dr("KeyVisualValue") = dr("KeyValue")
					Catch expKVValue As Exception
					End Try
				Next

			End If

			Return dataset


		End If
	End Function


	''' <summary>
	''' Mirrors the DataSet overloads, but returns File objects and starts ranges at 1.
	''' </summary>
	Public Function GetProjectLinkFiles() As FileCollection
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		Return GetProjectLinkFiles(fbBusiness, 0)
	End Function

	''' <summary>
	''' Without canCache, the query skips the cache and asks for rows starting at 1 with the
	''' configured range length.
	''' </summary>
	Public Function GetProjectLinkFiles(ByVal searchTerm As String, Optional ByVal canCache As Boolean = True) As FileCollection
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		If (canCache) Then
			Return GetProjectLinkFiles(fbBusiness, 0, searchTerm)
		Else
			Return GetProjectLinkFiles(fbBusiness, 0, searchTerm, False, 1, FBFunctions.ProjectLinkRangeLength())
		End If
	End Function

	''' <summary>
	''' Exact key lookup for one row, with no cache and no wildcard.
	''' </summary>
	Public Function GetProjectLinkFiles(ByVal keyValue As String) As FileCollection
		Dim fbBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)
		Return GetProjectLinkFiles(fbBusiness, 0, String.Empty, False, 1, 1, keyValue, False)
	End Function

	Public Function GetProjectLinkFiles(ByVal FBBusiness As JalneVan.Business.BaseBusiness) As FileCollection
		Return GetProjectLinkFiles(FBBusiness, 0)
	End Function

	''' <summary>
	''' Allows the cache, sets no term, and uses range 1 with the configured length.
	''' </summary>
	Public Function GetProjectLinkFiles(ByVal FBBusiness As JalneVan.Business.BaseBusiness, Optional ByVal ProjectLinkIDOverride As Long = 0) As FileCollection
		Return GetProjectLinkFiles(FBBusiness, ProjectLinkIDOverride, "", True, 1, FBFunctions.ProjectLinkRangeLength())
	End Function

	''' <summary>
	''' Caching is allowed only when the term is empty, as in the DataSet version.
	''' </summary>
	Public Function GetProjectLinkFiles(ByVal FBBusiness As JalneVan.Business.BaseBusiness, Optional ByVal ProjectLinkIDOverride As Long = 0, Optional ByVal searchTerm As String = "") As FileCollection
		Dim allowCache As Boolean = String.IsNullOrEmpty(searchTerm)
		Return GetProjectLinkFiles(FBBusiness, ProjectLinkIDOverride, searchTerm, allowCache, 1, FBFunctions.ProjectLinkRangeLength())
	End Function

	Public Function GetProjectLinkFiles(ByVal FBBusiness As JalneVan.Business.BaseBusiness, ByVal ProjectLinkIDOverride As Long, ByVal keyValue As String, ByVal useWildCard As Boolean) As FileCollection
		Return GetProjectLinkFiles(FBBusiness, ProjectLinkIDOverride, String.Empty, False, 1, 1, keyValue, useWildCard)
	End Function

	''' <summary>
	''' Builds up to seven file queries on the linked project, from exact matches to contains
	''' matches, and hands them to the business together. It then sets each file's key and display
	''' values and applies the visual mask.
	''' </summary>
	Public Function GetProjectLinkFiles(ByVal FBBusiness As JalneVan.Business.BaseBusiness, _
										 Optional ByVal ProjectLinkIDOverride As Long = 0, _
										 Optional ByVal searchTerm As String = "", _
										 Optional ByVal allowCachedObject As Boolean = True, _
										 Optional ByVal RangeBegin As Long = 1, _
										 Optional ByVal RangeLength As Long = 0,
										 Optional ByVal KeyValue As String = "",
										 Optional ByVal useWildCard As Boolean = True) As FileCollection

		Dim ProjectLinkID As Long = IIf(ProjectLinkIDOverride > 0, ProjectLinkIDOverride, Me.ProjectLinkID)
		Dim Project As Project

		'Why is the client able to bypass project link security?
		Try
			Project = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectLinkID)
		Catch ex As Exception
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("You do not have rights to view linked project."), FBBusiness)
		End Try

		Project.Fields.Fill()

		' A range start of 0 is treated as 1.
		If RangeBegin = 0 Then RangeBegin = 1

		' A linked project with Status 0 returns Nothing after its fields are filled, so callers
		' must handle a Nothing result.
		If Project.Status = 0 Then Return Nothing

		Dim sortField As String = "Field" & Project.Fields.KeyVisualField.Number
		Dim searchTermIsEmpty As Boolean = String.IsNullOrEmpty(searchTerm)
		Dim keyValueIsEmpty As Boolean = String.IsNullOrEmpty(KeyValue)

		' For example, with a Text key visual field and an AutoCounter key, the term "12" is a
		' match and a key value, and the key counts as a number. The term "abc" is a match but not
		' a key value.
		Dim searchTermIsMatch As Boolean = (Not searchTermIsEmpty) AndAlso IsValidFieldValue(searchTerm, Project.Fields.KeyVisualField.Type)
		Dim searchTermIsKeyValue As Boolean = (Not searchTermIsEmpty) AndAlso IsValidFieldValue(searchTerm, Project.Fields.KeyField.Type)
		' A numeric key is searched as an exact From/To range, and any other key is searched with
		' a suffixed pattern.
		Dim keyFieldIsNumber As Boolean = Project.Fields.KeyField.Type = FBEnumerations.FieldType.AutoCounter OrElse Project.Fields.KeyField.Type = FBEnumerations.FieldType.Number

		'Collect all collections that need to be checked so that 
		'ObjectCache doesn't overwrite necessary collections.
		Dim Collections As New List(Of BaseCollection)
		'This is how QuickSearchFileCollection.GetCollection is building the first part of the query.
		Dim objFileCollectionAllFields As New FileCollection
		'The results of this collection will always generate the same number of fields as QuickSearchFileCollection.GetCollection
		Dim objFileCollectionSearchTermKeyValue As New FileCollection
		' objFileCollection1 Will produce the same set of fields as QuickSearchFileCollection.GetCollection. 
		' Remove extra fields here to ensure they don't get pulled from relationship 
		Dim objFileCollection1 As New FileCollection
		Dim objFileCollection2 As New FileCollection
		Dim objFileCollection3 As New FileCollection
		Dim objFileCollection4 As New FileCollection
		'Used when no other search collection applies
		Dim searchKeyFieldDetailNumbers As New FileCollection


		' This first query always uses range 1 with length 1, whatever range the caller asked for.
		SetProjectLinkFilterParameters(objFileCollectionAllFields, ProjectLinkID, 1, 1, sortField)


		' A term that fits the visual field's type filters that field. Otherwise the KeyValue
		' filters the key field: an exact range for numeric keys, a "~"-suffixed value for others.
		If (Not searchTermIsEmpty) = True Or (Not keyValueIsEmpty) = True Then
			If searchTermIsMatch Then
				objFileCollectionAllFields.Filter.Field(Project.Fields.KeyVisualField.Number) = searchTerm & "~"
			Else
				If keyFieldIsNumber Then
					objFileCollectionAllFields.Filter.Field(Project.Fields.KeyField.Number) = KeyValue
					objFileCollectionAllFields.Filter.FieldTo(Project.Fields.KeyField.Number) = KeyValue
				Else
					objFileCollectionAllFields.Filter.Field(Project.Fields.KeyField.Number) = KeyValue & "~"
				End If
			End If
			Collections.Add(objFileCollectionAllFields)
		End If

		
		' So there is an issue if the validation isn't met. In that case there is no need to search the keyField value.
		If searchTermIsMatch AndAlso searchTermIsKeyValue Then
			' This query runs only when the term also fits the key field's type. In the "12"
			' example it filters the AutoCounter key from 12 to 12.
			SetProjectLinkFilterParameters(objFileCollectionSearchTermKeyValue, ProjectLinkID, 1, 1, sortField)

			If keyFieldIsNumber Then
				objFileCollectionSearchTermKeyValue.Filter.Field(Project.Fields.KeyField.Number) = searchTerm
				objFileCollectionSearchTermKeyValue.Filter.FieldTo(Project.Fields.KeyField.Number) = searchTerm
			Else
				objFileCollectionSearchTermKeyValue.Filter.Field(Project.Fields.KeyField.Number) = searchTerm & "~"
			End If

			Collections.Add(objFileCollectionSearchTermKeyValue)
		End If

		If (Not searchTermIsEmpty) = True Or (Not keyValueIsEmpty) = True Then
			' The first query to use the caller's range. It takes the term as a visual-field
			' prefix ("12%"), or otherwise the exact KeyValue.
			SetProjectLinkFilterParameters(objFileCollection1, ProjectLinkID, RangeBegin, RangeLength, sortField)
			If searchTermIsMatch Then
				objFileCollection1.Filter.Field(Project.Fields.KeyVisualField.Number) = searchTerm & "%"
			Else
				objFileCollection1.Filter.Field(Project.Fields.KeyField.Number) = KeyValue
			End If
			Collections.Add(objFileCollection1)
		End If


		' A key prefix search runs only for non-numeric keys, so it is skipped in the "12"
		' example.
		If searchTermIsMatch AndAlso searchTermIsKeyValue AndAlso keyFieldIsNumber = False Then
			SetProjectLinkFilterParameters(objFileCollection2, ProjectLinkID, RangeBegin, RangeLength, sortField)
			objFileCollection2.Filter.Field(Project.Fields.KeyField.Number) = searchTerm & "%"
			Collections.Add(objFileCollection2)
		End If


		' A contains search ("%12%"). It needs a non-empty term, so a call with only a key value
		' does not add this query.
		If Not searchTermIsEmpty Then
			SetProjectLinkFilterParameters(objFileCollection3, ProjectLinkID, RangeBegin, RangeLength, sortField)
			If searchTermIsMatch Then
				objFileCollection3.Filter.Field(Project.Fields.KeyVisualField.Number) = "%" & searchTerm & "%"
			Else
				objFileCollection3.Filter.Field(Project.Fields.KeyField.Number) = KeyValue
			End If
			Collections.Add(objFileCollection3)
		End If


		' A contains search on the key, again only for non-numeric keys when the term fits both
		' types.
		If searchTermIsMatch AndAlso searchTermIsKeyValue AndAlso keyFieldIsNumber = False Then
			SetProjectLinkFilterParameters(objFileCollection4, ProjectLinkID, RangeBegin, RangeLength, sortField)
			objFileCollection4.Filter.Field(Project.Fields.KeyField.Number) = "%" & searchTerm & "%"
			Collections.Add(objFileCollection4)
		End If

		' With neither a term nor a key value, this single query returns the requested range with
		' no field filter.
		If Collections.Count = 0 Then
			SetProjectLinkFilterParameters(searchKeyFieldDetailNumbers, ProjectLinkID, RangeBegin, RangeLength, sortField)

			Collections.Add(searchKeyFieldDetailNumbers)
		End If

		'loop through the new collection and apply visual mask
		Dim NewFileCollection As FileCollection = Project.Files

		' The collections are passed in the order they were added, and the linked project's Files
		' collection receives the results.
		FBBusiness.GetCollection_Multi(Collections, NewFileCollection, RangeLength, True)

		For Each fl As File In NewFileCollection.Items
			Dim newKeyValue As Integer = Project.Fields.KeyField.Number
			Dim newKeyVisualValue As Integer = Project.Fields.KeyVisualField.Number
			' Non-breaking spaces (character 160) become ordinary spaces in both values.
			fl.KeyValue = fl.Field(newKeyValue).Replace(Convert.ToChar(160), Convert.ToChar(32))
			fl.KeyVisualValue = fl.Field(newKeyVisualValue).Replace(Convert.ToChar(160), Convert.ToChar(32))
		Next

		' The masked collection replaces the raw one as the result.
		NewFileCollection = FBFunctions.ApplyVisualMaskToFiles(NewFileCollection, Project)
		Return NewFileCollection

	End Function

	''' <summary>
	''' Returns every linked file in one query: it uses this field's own ProjectLinkID with no
	''' override, sets no search, uses range 1 with length 0, sorts by the key visual field, and
	''' does not check the project's Status.
	''' </summary>
	Public Function GetAllProjectLinkFiles() As FileCollection
		Dim FBBusiness As Business.Standard = FindParent(FBEnumerations.ObjectType.Business)


		'Why is the client able to bypass project link security?
		Dim ProjectLink As Project
		Try
			ProjectLink = FBBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectLinkID)
		Catch ex As Exception
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("You do not have rights to view linked project."), FBBusiness)
		End Try

		ProjectLink.Fields.Fill()

		Dim SortIt As String = "Field" & ProjectLink.Fields.KeyVisualField.Number
		Dim Collection As New FileCollection
		SetProjectLinkFilterParameters(Collection, ProjectLinkID, 1, 0, SortIt)
		FBBusiness.GetCollection(Collection)
		Collection = FBFunctions.ApplyVisualMaskToFiles(Collection, ProjectLink)
		Return Collection

	End Function

	''' <summary>
	''' Sets the range and the search filter of a linked-project query. A search term is used only
	''' if it parses for the key visual field's type, and it takes priority over KeyValue. A value
	''' that fails its check adds no filter.
	''' </summary>
	Private Sub SetLinkSearchFilter(Collection As FileCollection, FileProject As Project, RangeBegin As Long, RangeLength As Long, searchTerm As String, KeyValue As String, useWildCard As Boolean)
		' The range is set even when neither value adds a filter.
		Collection.Filter.RangeBegin = RangeBegin
		Collection.Filter.RangeLength = RangeLength
		If Not String.IsNullOrEmpty(searchTerm) AndAlso IsValidFieldValue(searchTerm, FileProject.Fields.KeyVisualField.Type) Then
			Collection.Filter.Field(FileProject.Fields.KeyVisualField.Number) = "%" & searchTerm & "%"
		ElseIf Not String.IsNullOrEmpty(KeyValue) AndAlso IsValidFieldValue(KeyValue, FileProject.Fields.KeyField.Type) Then
			' For example, KeyValue "42" with useWildCard gives the filter "%42%". Without the
			' wildcard it sets both Field and FieldTo to 42, an exact match. A search term is
			' always wrapped in %.
			If useWildCard Then
				Collection.Filter.Field(FileProject.Fields.KeyField.Number) = "%" & KeyValue & "%"
			Else
				Collection.Filter.Field(FileProject.Fields.KeyField.Number) = KeyValue
				Collection.Filter.FieldTo(FileProject.Fields.KeyField.Number) = KeyValue
			End If
		End If
	End Sub

	''' <summary>
	''' Checks that a value parses for a field type before it is used as a filter on a field of that
	''' type.
	''' </summary>
	Public Function IsValidFieldValue(ByVal value As String, fieldType As FBEnumerations.FieldType) As Boolean
		Select Case fieldType
			Case FBEnumerations.FieldType.AutoCounter, FBEnumerations.FieldType.Number
				Dim doubleValue As Double
				' Parsing uses Double.TryParse with the current culture, so "12.5" passes and
				' "abc" fails for Number and AutoCounter fields.
				Return Double.TryParse(value, doubleValue)
			Case FBEnumerations.FieldType.DateField
				Dim dateValue As DateTime
				Return DateTime.TryParse(value, dateValue)
			Case Else
				' Every other type accepts any value, so for a Text key any non-empty term counts
				' as a key value.
				Return True
		End Select
	End Function

	''' <summary>
	''' Gets the cascade values by running a report, with the project, the field number and up to
	''' four parent level values as parameters.
	''' </summary>
	Public Function GetCascadeFieldDataSet(ByVal FBBusiness As JalneVan.Business.BaseBusiness,
											ByVal ProjectID As Long,
											ByVal fieldNumber As Integer,
											Optional ByVal cascadeLevel1 As String = "",
											Optional ByVal cascadeLevel2 As String = "",
											Optional ByVal cascadeLevel3 As String = "",
											Optional ByVal cascadeLevel4 As String = "") As DataSet

		Dim R As New Report
		' The report is wired to the business before its parameters are added and before it runs.
		FBBusiness.WireObject(R)
		R.Name = "Fetch Cascade Field Values"


		R.Source = "FBReport_Cascade_Distinct"
		Dim P As New ReportParm
		P.Name = "ProjectID"
		P.Type = FBEnumerations.ReportParmType.Number
		' Uses the ProjectID argument, which hides this field's ProjectID property inside the
		' method.
		P.Value = ProjectID.ToString
		R.ReportParms.Add(P)

		P = New ReportParm
		P.Name = "CascadeLevelNeededFieldNumber"
		P.Type = FBEnumerations.ReportParmType.Number
		P.Value = fieldNumber.ToString
		R.ReportParms.Add(P)

		P = New ReportParm
		P.Name = "CascadeLevel1"
		P.Type = FBEnumerations.ReportParmType.Text
		P.Value = cascadeLevel1
		' Each level parameter is text with size 250. Levels the caller omits are sent as empty
		' strings.
		P.Size = 250
		R.ReportParms.Add(P)

		P = New ReportParm
		P.Name = "CascadeLevel2"
		P.Type = FBEnumerations.ReportParmType.Text
		P.Value = cascadeLevel2
		P.Size = 250
		R.ReportParms.Add(P)

		P = New ReportParm
		P.Name = "CascadeLevel3"
		P.Type = FBEnumerations.ReportParmType.Text
		P.Value = cascadeLevel3
		P.Size = 250
		R.ReportParms.Add(P)

		P = New ReportParm
		P.Name = "CascadeLevel4"
		P.Type = FBEnumerations.ReportParmType.Text
		P.Value = cascadeLevel4
		P.Size = 250
		R.ReportParms.Add(P)

		' The result is whatever RunReport returns for this report.
		Return FBBusiness.RunReport(R)

	End Function

	''' <summary>
	''' Applies the project, project-link search flag, range and sort shared by every query in
	''' GetProjectLinkFiles and GetAllProjectLinkFiles. A RangeLength of 0 is passed through
	''' unchanged.
	''' </summary>
	Private Sub SetProjectLinkFilterParameters(ByRef Collection As FileCollection, ByVal ProjectLinkID As Integer, ByVal RangeStart As Integer, ByVal RangeLength As Integer, ByVal SortField As String)
		Collection.Filter.ProjectID = ProjectLinkID
		Collection.Filter.ProjectLinkSearch = True
		Collection.Filter.RangeBegin = RangeStart
		Collection.Filter.RangeLength = RangeLength
		Collection.Filter.Sort = SortField

	End Sub

#End Region

End Class
