''' <summary>
''' Holds one control entry belonging to a forms report structure: its text, ID, name, value and
''' created and modified dates, each kept in its own field, with the item ID stored in the inherited
''' object ID. Every property setter follows the same pattern. A first change moves the inherited
''' sync flag from NoChange to Edit, and any other flag value is left as it is. The constructor
''' fills the fields directly, so building an item leaves the sync flag alone. It also stamps the
''' object type and wires collections through the base class.
''' </summary>
<Serializable()> Public Class FormsReportStructureItem
Inherits Base

#Region "Member Variables"

		Private m_FormsReportStructureID As Int64
		Private m_ControlText As String
		Private m_ControlID As String
		Private m_ControlName As String
		Private m_ControlValue As String
		Private m_CreatedDate As Date
		Private m_ModifiedDate As Date

#End Region

#Region "Properties"

		''' <summary>
		''' The item ID has no field of its own; it reads and writes the inherited m_ObjectID.
		''' </summary>
		Public Property FormsReportStructureItemID() As Int64
			Get
				Return m_ObjectID
			End Get
			Set(value As Int64)
				' Assigning the same value it already holds still marks an unchanged item as
				' edited, because the setter never compares old and new values.
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ObjectID = value
			End Set
		End Property

		Public Property FormsReportStructureID() As Int64
			Get
				Return m_FormsReportStructureID
			End Get
			Set(value As Int64)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_FormsReportStructureID = value
			End Set
		End Property

		Public Property ControlText() As String
			Get
				Return m_ControlText
			End Get
			Set(value As String)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ControlText = value
			End Set
		End Property

		Public Property ControlID() As String
			Get
				Return m_ControlID
			End Get
			Set(value As String)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ControlID = value
			End Set
		End Property

		Public Property ControlName() As String
			Get
				Return m_ControlName
			End Get
			Set(value As String)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ControlName = value
			End Set
		End Property

		Public Property ControlValue() As String
			Get
				Return m_ControlValue
			End Get
			Set(value As String)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ControlValue = value
			End Set
		End Property

		Public Property CreatedDate() As Date
			Get
				Return m_CreatedDate
			End Get
			Set(value As Date)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_CreatedDate = value
			End Set
		End Property

		Public Property ModifiedDate() As Date
			Get
				Return m_ModifiedDate
			End Get
			Set(value As Date)
				If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
					m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
				End If
				m_ModifiedDate = value
			End Set
		End Property

#End Region

#Region " Public Methods "

		''' <summary>
		''' Adds nothing beyond the base wiring, since this item owns no child collections of its
		''' own.
		''' </summary>
		Friend Overrides Sub WireCollections()
			MyBase.WireCollections()
		End Sub

		Public Sub New()
			m_FormsReportStructureID = 0
			m_ControlText = String.Empty
			m_ControlID = String.Empty
			m_ControlName = String.Empty
			m_ControlValue = String.Empty
			' In Visual Basic, assigning Nothing to a Date gives its default, midnight on 1
			' January of year 1, not a null date.
			m_CreatedDate = Nothing
			m_ModifiedDate = Nothing
			m_ObjectType = FBEnumerations.ObjectType.FormsReportStructureItem

			WireCollections()

		End Sub

#End Region

Public Overrides Sub UpdateChildIDs()

    End Sub
End Class
