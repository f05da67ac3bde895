' Holds one field update attached to a route step: the number of the field to update, the value to
' write and the condition it carries. Every setter flags the object as edited for the base class's
' sync logic. Save loads the route step's other updates and refuses a field number another record
' already uses before passing to the base save. The one-argument Execute delegates to the overload
' that also reports a message.
Imports JalneVan.Business

<Serializable()>
Public Class RouteStepFieldUpdate
  Inherits Base

#Region "Properties"

  Private m_RouteStepID As Long = 0
  Private m_UpdateFieldNumber As Integer = 0
  Private m_UpdateFieldValue As String = String.Empty
  ''' <summary>
  ''' Defaults to OnStepCompleted until a caller or Populate sets another condition.
  ''' </summary>
  Private m_FieldUpdateCondition As Core.Models.Enums.RouteStepFieldUpdateCondition = Core.Models.Enums.RouteStepFieldUpdateCondition.OnStepCompleted

  Public Property RouteStepFieldUpdateID() As Long
    Get
      RouteStepFieldUpdateID = m_ObjectID
    End Get
    Set(ByVal Value As Long)
      ' Each setter here moves the flag from NoChange to Edit even when the new value equals the
      ' old one, and leaves any other flag as it is.
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_ObjectID = Value
    End Set
  End Property

  Public Property RouteStepID() As Long
    Get
      RouteStepID = m_RouteStepID
    End Get
    Set(ByVal Value As Long)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_RouteStepID = Value
    End Set
  End Property

  Public Property UpdateFieldNumber() As Integer
    Get
      UpdateFieldNumber = m_UpdateFieldNumber
    End Get
    Set(ByVal Value As Integer)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UpdateFieldNumber = Value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets Field Value for update.
  ''' </summary>
  Public Property UpdateFieldValue() As String
    Get
      UpdateFieldValue = m_UpdateFieldValue
    End Get
    Set(ByVal Value As String)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_UpdateFieldValue = Value
    End Set
  End Property

  Public Property FieldUpdateCondition() As Core.Models.Enums.RouteStepFieldUpdateCondition
    Get
      FieldUpdateCondition = m_FieldUpdateCondition
    End Get
    Set(ByVal Value As Core.Models.Enums.RouteStepFieldUpdateCondition)
      If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
      m_FieldUpdateCondition = Value
    End Set
  End Property

#End Region
#Region "Set Parent Object"
  Friend Overrides Sub WireCollections()


    MyBase.WireCollections()
  End Sub


#End Region
#Region "Constructors"

  Public Sub New()

    MyBase.New()

    m_ObjectType = FBEnumerations.ObjectType.RouteStepFieldUpdate

    WireCollections()

  End Sub


#End Region
#Region "ToString"

  Public Overloads Overrides Function ToString() As String
    ' Displays as the value to be written, not as the field number.
    ToString = m_UpdateFieldValue
  End Function

#End Region
#Region "Save"

  Public Overloads Overrides Function Save() As Long
    Dim lSaveStatus As Long
    Dim RouteStep As RouteStep = Nothing
    Dim oRouteStepFieldUpdate As RouteStepFieldUpdate

    ' A Business ancestor is required because it supplies MakeBaseObjectParent and MakeObjectItem
    ' below; without one the save throws before any check runs.
    Dim SearchObject As BaseBusiness = FindParent(FBEnumerations.ObjectType.Business)
    If SearchObject Is Nothing Then
      Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), SearchObject)
    End If

    With SearchObject
      Try
        ' If locating the RouteStep parent throws, the business object builds the parent from this
        ' object instead; a Nothing result from either path ends in the exception below.
        RouteStep = CType(FindParent(FBEnumerations.ObjectType.RouteStep), RouteStep)
      Catch ex As Exception
        RouteStep = CType(.MakeBaseObjectParent(Me), RouteStep)
      End Try


      If RouteStep Is Nothing Then
        Throw New FBException(FBEnumerations.ErrorCodes.RouteStep_Object_Not_In_Parent_Tree, New Exception("RouteStepFieldUpdate is not associated with a RouteStep object"), SearchObject)
      End If

      ' The collection's Fill copies the parent step's ID into its filter, so only this step's
      ' updates are loaded for the check.
      Dim oRouteStepFieldUpdates As RouteStepFieldUpdateCollection = CType(.MakeObjectItem("RouteStepFieldUpdates", RouteStep), RouteStepFieldUpdateCollection)

      oRouteStepFieldUpdates.Fill()

      ' UpdateFieldNumber is an Integer, so this call resolves to the field-number overload, not
      ' the ID lookup.
      oRouteStepFieldUpdate = oRouteStepFieldUpdates.FindRouteStepFieldUpdate(UpdateFieldNumber)

      ' Example: the step already holds field 3 under ID 10. Editing ID 10 and keeping field 3
      ' saves, while any other ID with field 3 throws.
      If oRouteStepFieldUpdate Is Nothing OrElse oRouteStepFieldUpdate.RouteStepFieldUpdateID = RouteStepFieldUpdateID Then
        lSaveStatus = MyBase.Save()
      Else
        Throw New FBException(FBEnumerations.ErrorCodes.RouteStepFieldUpdate_UpdateFieldNumber_Already_Exists, New Exception("UpdateFieldNumber '" & UpdateFieldNumber & "' already exists."), SearchObject)
      End If

    End With

    Return lSaveStatus
  End Function

  Public Function Execute(ByVal RoutedItem As RoutedItem) As Boolean

    Dim Msg As String = String.Empty

    ' The message from the two-argument overload is discarded.
    Return Execute(RoutedItem, Msg)

  End Function

  Public Function Execute(ByVal RoutedItem As RoutedItem, ByRef Message As String) As Boolean

    ' Returns False for every routed item and leaves Message unchanged.
    Return False

  End Function

#End Region

  Public Overrides Sub UpdateChildIDs()
  End Sub

End Class
