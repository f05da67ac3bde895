' Holds a project's checklist definitions. ChecklistDefCollection accepts only ChecklistDef items,
' refuses a second item whose CheckCode matches an existing one regardless of case, and lets
' ItemAdded handlers veto each addition. Populate turns the rows of a DataSet's first table into
' items. Fill points the filter at the parent Project before the base fill runs. Each ChecklistDef
' setter moves SyncFlag from NoChange to Edit, so Populate resets SyncFlag to NoChange after
' copying a row in.
Imports JalneVan.Filter

<Serializable()>
Public Class ChecklistDefCollection
	Inherits BaseCollection

	''' <summary>
	''' Handlers get the candidate before it joins the list and can set Cancel to True to keep it
	''' out; both Add and AddNew raise it.
	''' </summary>
	Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)

	' reference to this collection's filter object
	Private m_Filter As ChecklistDefFilter


	Public Shadows Property Filter() As ChecklistDefFilter
		Get
			Return m_Filter
		End Get
		Set(ByVal Value As ChecklistDefFilter)
			m_Filter = Value
		End Set
	End Property


	''' <summary>
	''' The single-argument form always wires the child; callers that must skip WireChild use the
	''' two-argument overload.
	''' </summary>
	Public Overrides Sub Add(ByVal NewItem As Object)
		Add(NewItem, True)
	End Sub


	Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
		Dim Cancel As Boolean = False

		If TypeOf NewItem Is ChecklistDef Then
			'--determine if there are any duplicate checkcode; raise an error return
			For Each cd As ChecklistDef In Me
				' The comparison ignores case, so an existing "ab1" blocks a new "AB1". The check
				' runs before ItemAdded, so a duplicate throws even when a handler would have
				' cancelled it.
				If cd.CheckCode.ToUpper = CType(NewItem, ChecklistDef).CheckCode.ToUpper Then
					Throw New FBException(FBEnumerations.ErrorCodes.CheckListDef_Add_Custom_Error, New Exception("Duplicate CheckCode " & cd.CheckCode & " not allowed"), Nothing)
				End If
			Next
			' Cancel starts False on each call, and only a handler setting it True stops the
			' wiring and insertion below.
			RaiseEvent ItemAdded(DirectCast(NewItem, ChecklistDef), Cancel)
			If Not Cancel Then
				' With Rewire False the item is inserted without calling WireChild.
				If Rewire Then WireChild(NewItem)
				MyBase.List.Add(NewItem)
			End If
		Else
			' Any object that is not a ChecklistDef ends here, Nothing included, because TypeOf on
			' Nothing is False.
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
		End If
	End Sub


	''' <summary>
	''' Unlike Add, no duplicate CheckCode check runs, and the new item starts with an empty
	''' CheckCode. Returns Nothing when a handler cancels.
	''' </summary>
	Public Function AddNew() As ChecklistDef
		Dim Cancel As Boolean = False
		Dim NewItem As New ChecklistDef
		RaiseEvent ItemAdded(NewItem, Cancel)
		If Not Cancel Then
			WireChild(NewItem)
			MyBase.List.Add(NewItem)
			Return NewItem
		Else
			Return Nothing
		End If
	End Function


	Default Public ReadOnly Property Item(ByVal index As Integer) As ChecklistDef
		Get
			' An index past the end yields Nothing instead of throwing, but a negative index still
			' goes to List.Item.
			If index > List.Count - 1 Then
				Return Nothing
			Else
				Return DirectCast(List.Item(index), ChecklistDef)
			End If
		End Get
	End Property


	''' <summary>
	''' Returns the number of rows read from the first table, or -1 when ds is Nothing. Rows whose
	''' item a handler cancelled still count, so a 3-row table returns 3 even if one row was vetoed.
	''' </summary>
	Public Overrides Function Populate(ByVal ds As DataSet) As Long
		If ds Is Nothing Then Return -1
		Dim l As Long
		'
		'Walk each available record
		'
		Dim r As DataRow
		l = 0
		For Each r In ds.Tables(0).Rows
			l += 1
			'
			'Build an item for this "row"
			'
			Dim cd As New ChecklistDef
			Add(cd)
			' The row fills the definition offered to Add; one a handler cancels stays out of the list.
			With cd
				' A column that IsValidColumn rejects leaves that property at its current value.
				If FBFunctions.IsValidColumn(r, "ProjectID") Then .ProjectID = r("ProjectID")
				If FBFunctions.IsValidColumn(r, "CheckListDefID") Then .ChecklistDefID = r("CheckListDefID")
				If FBFunctions.IsValidColumn(r, "CheckCode") Then .CheckCode = r("CheckCode")
				If FBFunctions.IsValidColumn(r, "Description") Then .Description = r("Description")
				If FBFunctions.IsValidColumn(r, "DueDays") Then .DueDays = r("DueDays")
				If FBFunctions.IsValidColumn(r, "DuePast") Then .DuePast = r("DuePast")
				If FBFunctions.IsValidColumn(r, "DueGroup") Then .DueGroup = r("DueGroup")
				' The setters above moved SyncFlag to Edit; resetting it marks the freshly loaded
				' item as unchanged.
				.SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange
			End With
		Next
		' The base Populate runs only after every row has become an item.
		MyBase.Populate(ds)
		Return (l)
	End Function


	''' <summary>
	''' The IDs are compared as trimmed, upper-cased strings, which for Long values amounts to
	''' numeric equality: 42 matches only 42. The first match wins, and no match returns Nothing.
	''' </summary>
	Public Function FindChecklistDef(ByVal ChecklistDefID As Long) As ChecklistDef
		Dim fi As ChecklistDef
		For Each fi In Me
			If UCase(Trim(CStr(fi.ChecklistDefID))) = UCase(Trim(CStr(ChecklistDefID))) Then
				Return fi
			End If
		Next
		Return Nothing
	End Function


	''' <summary>
	''' Case and surrounding spaces are ignored, so " ab1 " finds an item coded "AB1". The first
	''' match is returned.
	''' </summary>
	Public Function FindChecklistDef(ByVal CheckCode As String) As ChecklistDef
		Dim fi As ChecklistDef
		For Each fi In Me
			If UCase(Trim(fi.CheckCode)) = UCase(Trim(CheckCode)) Then
				Return fi
			End If
		Next
		Return Nothing
	End Function


	''' <summary>
	''' Orders the items by their CheckCode property through the Sort overload that takes a property
	''' name.
	''' </summary>
	Public Overloads Sub Sort()
		Sort("CheckCode")
	End Sub


	''' <summary>
	''' A Project parent supplies the filter's ProjectID before the base fill; any other parent
	''' leaves the filter's ProjectID as it was.
	''' </summary>
	Public Overrides Function Fill() As Long
		'
		'Gets the ProjectID as the Parent
		'
		Dim objParent As Object = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
		If TypeOf objParent Is Project Then
			Dim oProj As Project = DirectCast(objParent, Project)
			m_Filter.ProjectID = oProj.m_ObjectID
		End If

		Dim result As Long = MyBase.Fill
		' With ClearOnFill set, a fresh filter replaces the used one after the fill, so the next
		' Fill starts from default criteria.
		If Filter.ClearOnFill Then Filter = New ChecklistDefFilter
		Return result
	End Function


	''' <summary>
	''' Sets the collection and child type codes and creates a default filter, so Filter is usable
	''' before any caller assigns one.
	''' </summary>
	Public Sub New()
		m_ObjectType = FBEnumerations.ObjectType.ChecklistDefCollection
		m_ChildObjectType = FBEnumerations.ObjectType.ChecklistDef
		m_Filter = New ChecklistDefFilter
	End Sub

End Class


<Serializable()> _
Public Class ChecklistDef
	Inherits Base

	Private m_ProjectID As Long = 0
	Private m_CheckCode As String = String.Empty
	Private m_Description As String = String.Empty
	Private m_DueDays As Long = 0
	Private m_DuePast As Long = 0
	Private m_DueGroup As Long = 0

	Public Property ProjectID() As Long
		Get
			Return m_ProjectID
		End Get
		Set(ByVal Value As Long)
			' Only NoChange is promoted to Edit, and any other SyncFlag state is kept; every
			' setter in this class follows the same pattern.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ProjectID = Value
		End Set
	End Property


	''' <summary>
	''' The ID lives in the inherited m_ObjectID rather than in a field of this class.
	''' </summary>
	Public Property ChecklistDefID() As Long
		Get
			Return m_ObjectID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ObjectID = Value
		End Set
	End Property


	Public Property CheckCode() As String
		Get
			Return m_CheckCode
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_CheckCode = Value
		End Set
	End Property


	Public Property Description() As String
		Get
			Return m_Description
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Description = Value
		End Set
	End Property


	Public Property DueDays() As Long
		Get
			Return m_DueDays
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DueDays = Value
		End Set
	End Property


	Public Property DuePast() As Long
		Get
			Return m_DuePast
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DuePast = Value
		End Set
	End Property


	Public Property DueGroup() As Long
		Get
			Return m_DueGroup
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DueGroup = Value
		End Set
	End Property


	Friend Overrides Sub WireCollections()
		MyBase.WireCollections()
	End Sub


	Public Sub New()
		m_ObjectType = FBEnumerations.ObjectType.ChecklistDef
		WireCollections()
	End Sub

	''' <summary>
	''' String conversion shows the Description, not the CheckCode.
	''' </summary>
	Public Overrides Function ToString() As String
		Return m_Description
	End Function

	Public Overrides Sub UpdateChildIDs()
		'--no children
	End Sub
End Class
