''' <summary>
''' Holds document location records (a location string, an alternate location, a first document ID
''' and a project ID) and the collection that loads and manages them. The collection fills itself
''' through the base class using a DocLocationFilter that Fill narrows to the parent project.
''' Populate turns rows of the first table of a DataSet into wired DocLocation items. Each
''' DocLocation setter moves the inherited sync flag from NoChange to Edit, so Populate has to reset
''' the flag after it copies the columns.
''' </summary>
<Serializable()> Public Class DocLocationCollection
	Inherits BaseCollection
	Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
	Private m_Filter As JalneVan.Filter.DocLocationFilter

	Public Shadows Property Filter() As JalneVan.Filter.DocLocationFilter
		Get
			Return m_Filter
		End Get
		Set(ByVal Value As JalneVan.Filter.DocLocationFilter)
			m_Filter = Value
		End Set
	End Property

	Public Overrides Sub Add(ByVal NewItem As Object)
		Add(NewItem, True)
	End Sub

	''' <summary>
	''' Only DocLocation objects are accepted. Any ItemAdded handler can set Cancel, and then the
	''' item is neither wired nor added. Rewire decides whether WireChild links the child before it
	''' is stored.
	''' </summary>
	Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
		Dim Cancel As Boolean = False

		If TypeOf NewItem Is DocLocation Then
			RaiseEvent ItemAdded(CType(NewItem, DocLocation), Cancel)
			If Not Cancel Then
				If Rewire Then WireChild(CType(NewItem, Base))
				List.Add(NewItem)
			End If
		Else
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
		End If
	End Sub

	''' <summary>
	''' Builds, wires and stores a blank DocLocation and returns it, or returns Nothing when an
	''' ItemAdded handler cancels.
	''' </summary>
	Public Function AddNew() As DocLocation
		Dim Cancel As Boolean = False
		Dim objDocLocation As New DocLocation

		RaiseEvent ItemAdded(objDocLocation, Cancel)
		If Not Cancel Then
			WireChild(objDocLocation)
			List.Add(objDocLocation)
			Return objDocLocation
		Else
			Return Nothing
		End If
	End Function

	Default Public ReadOnly Property Item(ByVal index As Integer) As DocLocation
		Get
			' An index past the end returns Nothing instead of throwing.
			If index <= List.Count - 1 Then
				Return CType(List.Item(index), DocLocation)
			End If
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Returns -1 for a Nothing DataSet, otherwise the number of rows read. Each row goes through
	''' Add, so ItemAdded fires and the item is wired, and only columns that IsValidColumn accepts
	''' are copied.
	''' </summary>
	Public Overrides Function Populate(ByVal ds As DataSet) As Long
		Dim dr As DataRow
		Dim RowCount As Long

		If ds Is Nothing Then Return -1
		RowCount = 0
		For Each dr In ds.Tables(0).Rows
			RowCount += 1
			Add(New DocLocation)
			With Item(Count - 1)
				If JalneVan.FBFunctions.IsValidColumn(dr, "DocLocationID") Then .DocLocationID = CType(dr("DocLocationID"), Long)
				If JalneVan.FBFunctions.IsValidColumn(dr, "FirstDocID") Then .FirstDocID = CType(dr("FirstDocID"), Long)
				If JalneVan.FBFunctions.IsValidColumn(dr, "DocLoc") Then .DocLoc = CType(dr("DocLoc"), String)
				If JalneVan.FBFunctions.IsValidColumn(dr, "DocLocAlt") Then .DocLocAlt = CType(dr("DocLocAlt"), String)
				If JalneVan.FBFunctions.IsValidColumn(dr, "ProjectID") Then .ProjectID = CType(dr("ProjectID"), Long)
				' The property setters above switched the flag to Edit, so it is reset here to
				' mark freshly loaded rows as unchanged.
				.SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
			End With
		Next
		MyBase.Populate(ds)
		Return RowCount
	End Function

	Public Function FindDocLocation(ByVal DocLocationID As Long) As DocLocation
		Dim objDocLocation As DocLocation

		For Each objDocLocation In Me
			If objDocLocation.DocLocationID = DocLocationID Then
				Return objDocLocation
			End If
		Next
		Return Nothing
	End Function

	Sub Sort()
		MyBase.Sort("FirstDocID")
	End Sub

	''' <summary>
	''' A Project parent limits the filter to that project's ID, and a business parent sets
	''' ProjectID to 0. When ClearOnFill is set, a fresh filter replaces the used one after the base
	''' fill runs.
	''' </summary>
	Public Overrides Function Fill() As Long
		Dim objParent As Object

		objParent = FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
		If TypeOf objParent Is Project Then
			Dim objProject As Project
			objProject = CType(objParent, Project)
			m_Filter.ProjectID = objProject.m_ObjectID
		ElseIf TypeOf objParent Is JalneVan.Business.BaseBusiness Then
			m_Filter.ProjectID = 0
		End If

		Fill = MyBase.Fill
		If Filter.ClearOnFill Then Filter = New JalneVan.Filter.DocLocationFilter
	End Function

	Public Sub New()
		m_Filter = New JalneVan.Filter.DocLocationFilter
		m_ObjectType = FBEnumerations.ObjectType.DocLocationCollection
		m_ChildObjectType = FBEnumerations.ObjectType.DocLocation
	End Sub
End Class

<Serializable()> Public Class DocLocation
	Inherits Base
	Private m_DocLoc As String = String.Empty
	Private m_DocLocAlt As String = String.Empty
	Private m_FirstDocID As Long = 0
	Private m_ProjectID As Long = 0

	Public Property DocLocationID() As Long
		Get
			Return m_ObjectID
		End Get
		Set(ByVal Value As Long)
			' Only the NoChange state becomes Edit, and any other sync state is left as is. The
			' same rule holds in every setter below.
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ObjectID = Value
		End Set
	End Property

	Public Property DocLoc() As String
		Get
			Return m_DocLoc
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DocLoc = Value
		End Set
	End Property

	Public Property DocLocAlt() As String
		Get
			Return m_DocLocAlt
		End Get
		Set(ByVal Value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DocLocAlt = Value
		End Set
	End Property

	Public Property FirstDocID() As Long
		Get
			Return m_FirstDocID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_FirstDocID = Value
		End Set
	End Property

	Public Property ProjectID() As Long
		Get
			Return m_ProjectID
		End Get
		Set(ByVal Value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ProjectID = Value
		End Set
	End Property

	Friend Overrides Sub WireCollections()
		MyBase.WireCollections()
	End Sub

	Public Sub New()
		m_ObjectType = FBEnumerations.ObjectType.DocLocation
		WireCollections()
	End Sub

	Public Overrides Function ToString() As String
		Return m_DocLoc
	End Function

	Public Overrides Sub UpdateChildIDs()
	End Sub
End Class
