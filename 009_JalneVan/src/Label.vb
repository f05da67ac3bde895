' Holds a project's labels. LabelCollection accepts only ProjectLabel items, lets ItemAdded
' handlers veto each addition, and marks its data set dirty after each accepted one. Populate
' copies the rows of a DataSet's first table into labels, including Field1 to Field20, and then
' resets each label's SyncFlag to NoChange because the named setters move it to Edit. Fill takes
' the filter's ProjectID from a parent Project. The FindLabel overloads match a label by Name or
' by Number.
Imports JalneVan.Filter

<Serializable()> _
Public Class LabelCollection
	Inherits BaseCollection

	Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

	' reference to this collection's filter object
	Private m_Filter As LabelFilter


	Public Shadows Property Filter() As LabelFilter
		Get
			Return m_Filter
		End Get
		Set(ByVal Value As LabelFilter)
			m_Filter = Value
		End Set
	End Property


	Public Overrides Sub Add(ByVal NewItem As Object)
		Add(NewItem, True)
	End Sub


	Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
		Dim Cancel As Boolean = False
		' No duplicate check runs here, so two labels may share a Name or Number; FindLabel then
		' returns the first of them.
		If TypeOf (NewItem) Is ProjectLabel Then
			RaiseEvent ItemAdded(DirectCast(NewItem, ProjectLabel), Cancel)
			If Not Cancel Then
				If Rewire Then WireChild(NewItem)
				MyBase.List.Add(NewItem)
				' Both Add and AddNew set this flag after each accepted insertion.
				m_DataSetDirty = True
			End If
		Else
			' Nothing and any object that is not a ProjectLabel end here.
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
		End If
	End Sub


	''' <summary>
	''' Returns Nothing when a handler cancels. The new label's Field array is already sized by its
	''' constructor.
	''' </summary>
	Public Function AddNew() As ProjectLabel
		Dim Cancel As Boolean = False
		Dim NewItem As New ProjectLabel
		RaiseEvent ItemAdded(NewItem, Cancel)
		If Not Cancel Then
			WireChild(NewItem)
			Me.List.Add(NewItem)
			m_DataSetDirty = True
			Return NewItem
		Else
			Return Nothing
		End If
	End Function


	Default Public ReadOnly Property Item(ByVal index As Integer) As ProjectLabel
		Get
			' An index past the end yields Nothing, but a negative index still reaches List.Item.
			If index > List.Count - 1 Then
				Return Nothing
			Else
				Return DirectCast(List.Item(index), ProjectLabel)
			End If
		End Get
	End Property


	''' <summary>
	''' Returns the number of rows read, counting rows whose label a handler cancelled, or -1 when
	''' ds is Nothing.
	''' </summary>
	Public Overrides Function Populate(ByVal ds As DataSet) As Long
		If ds Is Nothing Then Return -1
		Dim l As Long
		' walk each available record
		Dim r As DataRow
		l = 0
		For Each r In ds.Tables(0).Rows
			l = l + 1
			' build an item for this "row"
			Dim lbl As New ProjectLabel
			Add(lbl)
			' The row fills the label offered to Add; one a handler cancels stays out of the list.
			With lbl
				If FBFunctions.IsValidColumn(r, "ProjectID") Then .ProjectID = r("ProjectID")
				If FBFunctions.IsValidColumn(r, "LabelID") Then .LabelID = r("LabelID")
				If FBFunctions.IsValidColumn(r, "Name") Then .Name = r("Name")
				If FBFunctions.IsValidColumn(r, "Number") Then .Number = r("Number")
				If FBFunctions.IsValidColumn(r, "UserName") Then .UserName = r("UserName")
				If FBFunctions.IsValidColumn(r, "Password") Then .Password = r("Password")

				' Only columns Field1 to Field20 are read, into Field indices 1 to 20, so index 0
				' is not filled here. These writes change the array element directly and do not
				' move SyncFlag.
				For f As Integer = 1 To 20
					If FBFunctions.IsValidColumn(r, "Field" & f.ToString) Then
						.Field(f) = r("Field" & f.ToString)
					End If
				Next
				' This resets the Edit state that the named setters above set, so a freshly loaded
				' label counts as unchanged.
				.SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
			End With
		Next
		MyBase.Populate(ds)
		Return (l)
	End Function


	''' <summary>
	''' Case and surrounding spaces are ignored, so " main " finds a label named "Main".
	''' </summary>
	Public Function FindLabel(ByVal Name As String) As ProjectLabel
		Dim lbl As ProjectLabel
		For Each lbl In Me
			If UCase(Trim(lbl.Name)) = UCase(Trim(Name)) Then
				Return lbl
			End If
		Next
		Return Nothing
	End Function


	''' <summary>
	''' Comparing the numbers as trimmed strings amounts to numeric equality: 7 matches only 7.
	''' </summary>
	Public Function FindLabel(ByVal Number As Long) As ProjectLabel
		Dim lbl As ProjectLabel
		For Each lbl In Me
			If UCase(Trim(CStr(lbl.Number))) = UCase(Trim(CStr(Number))) Then
				Return lbl
			End If
		Next
		Return Nothing
	End Function


	Public Overloads Sub Sort()
		Sort("Name")
	End Sub


	Public Overrides Function Fill() As Long
		'
		'Gets the ProjectID as the Parent
		'
		Dim objParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
		If TypeOf objParent Is Project Then
			Dim oProj As Project = DirectCast(objParent, Project)
			' A non-Project parent leaves the filter's ProjectID untouched before the base fill.
			m_Filter.ProjectID = oProj.m_ObjectID
		End If

		Dim result As Long = MyBase.Fill
		' With ClearOnFill set, the next Fill starts from a fresh default filter.
		If Filter.ClearOnFill Then Filter = New LabelFilter
		Return result
	End Function


	Public Sub New()
		m_ObjectType = FBEnumerations.ObjectType.LabelCollection
		m_ChildObjectType = FBEnumerations.ObjectType.Label
		m_Filter = New LabelFilter
	End Sub

End Class


<Serializable()> _
Public Class ProjectLabel
	Inherits Base

	Private m_ProjectID As Long = 0
	Private m_Name As String = String.Empty
	Private m_Number As Long = 0
	Private m_Username As String = String.Empty
	Private m_Password As String = String.Empty
	''' <summary>
	''' SetFieldSize gives this array the upper bound FBFunctions.FieldCount, so it holds FieldCount
	''' + 1 slots counting index 0.
	''' </summary>
	Private m_Field() As String


	Public Property ProjectID() As Long
		Get
			Return m_ProjectID
		End Get
		Set(ByVal Value As Long)
			' Only NoChange is promoted to Edit. Every setter here follows this pattern except
			' Field.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_ProjectID = Value
		End Set
	End Property


	''' <summary>
	''' The ID is stored in the inherited m_ObjectID.
	''' </summary>
	Public Property LabelID() As Long
		Get
			Return m_ObjectID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_ObjectID = Value
		End Set
	End Property


	Public Property Name() As String
		Get
			Return m_Name
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_Name = Value
		End Set
	End Property


	Public Property Number() As Long
		Get
			Return m_Number
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_Number = Value
		End Set
	End Property

	Public Property UserName() As String
		Get
			Return m_Username
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_Username = Value
		End Set
	End Property


	Public Property Password() As String
		Get
			Return m_Password
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
				m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			End If
			m_Password = Value
		End Set
	End Property


	''' <summary>
	''' The getter hands out the array itself, so writes to its elements change this label directly.
	''' Neither those writes nor replacing the array move SyncFlag to Edit.
	''' </summary>
	Public Property Field() As String()
		Get
			Return m_Field
		End Get
		Set(ByVal Value As String())
			m_Field = Value
		End Set
	End Property

	Friend Overrides Sub WireCollections()
		MyBase.WireCollections()
	End Sub


	''' <summary>
	''' SetFieldSize runs first, so the Field array exists before any caller touches it.
	''' </summary>
	Public Sub New()
		SetFieldSize()
		m_ObjectType = FBEnumerations.ObjectType.Label
		WireCollections()
	End Sub

	Public Sub New(ByVal Name As String)
		SetFieldSize()
		m_ObjectType = FBEnumerations.ObjectType.Label
		' Assigning m_Name directly bypasses the Name setter, so naming a label at construction
		' does not move SyncFlag to Edit.
		m_Name = Name
		WireCollections()
	End Sub

	Private Sub SetFieldSize()
		' On a still-unallocated field this just creates the array; on an existing one, Preserve
		' keeps the contents up to the new bound.
		ReDim Preserve m_Field(FBFunctions.FieldCount)
	End Sub

	''' <summary>
	''' String conversion shows the label's Name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return m_Name
	End Function

	Public Overrides Sub UpdateChildIDs()
		'--no children
	End Sub
End Class
