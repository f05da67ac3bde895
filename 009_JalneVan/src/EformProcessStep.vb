''' <summary>
''' Holds one step of an e-form process: its name, step number, e-form, route, instructions, default
''' printer and extra data. Every property setter moves the sync flag from NoChange to Edit, and
''' leaves any other flag value as it is. Both constructors set the object type before calling
''' WireCollections. Save finds the Business ancestor and the owning EformProcess. It then loads
''' that process's Steps collection and refuses a step name already used by a different step. Only
''' after that check does it hand off to the base Save.
''' </summary>
<Serializable()> _
Public Class EformProcessStep

   Inherits Base

#Region "    Fields"

   ''' <summary>
   ''' Filled by EformProcessStepCollection.Populate from either a ProcessID or an EformProcessID
   ''' column; it stays 0 when neither column is present.
   ''' </summary>
   Private m_EformProcessID As Long = 0
   Private m_Name As String = String.Empty
   Private m_StepNumber As Long = 0
   Private m_EformID As Long = 0
   Private m_RouteID As Long = 0
   Private m_Instructions As String = String.Empty
   Private m_DefaultPrinter As String = String.Empty
   Private m_ExtraData As String = String.Empty

   Public Property EformProcessID() As Long
      Get
         Return m_EformProcessID
      End Get
      Set(ByVal value As Long)
         ' Only NoChange is changed to Edit, so a flag already set to some other value is kept
         ' when a property is edited.
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_EformProcessID = value
      End Set
   End Property

   ''' <summary>
   ''' The step's ID is the base m_ObjectID. Save compares this value with a same-named step to tell
   ''' "this same step" from "another step".
   ''' </summary>
   Public Property EformProcessStepID() As Long
      Get
         Return m_ObjectID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ObjectID = value
      End Set
   End Property

   Public Property Name() As String
      Get
         Return m_Name
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Name = value
      End Set
   End Property

   Public Property StepNumber() As Long
      Get
         Return m_StepNumber
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_StepNumber = value
      End Set
   End Property

   Public Property EformID() As Long
      Get
         Return m_EformID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_EformID = value
      End Set
   End Property

   Public Property RouteID() As Long
      Get
         Return m_RouteID
      End Get
      Set(ByVal value As Long)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_RouteID = value
      End Set
   End Property

   Public Property Instructions() As String
      Get
         Return m_Instructions
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_Instructions = value
      End Set
   End Property

   Public Property DefaultPrinter() As String
      Get
         Return m_DefaultPrinter
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_DefaultPrinter = value
      End Set
   End Property

   Public Property ExtraData() As String
      Get
         Return m_ExtraData
      End Get
      Set(ByVal value As String)
         If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
         m_ExtraData = value
      End Set
   End Property

   ''' <summary>
   ''' Only the base wiring runs, because this type declares no child collections of its own.
   ''' </summary>
   Friend Overrides Sub WireCollections()

      MyBase.WireCollections()

   End Sub

#End Region

#Region "    Constructor"

   Public Sub New()

      'just call the base to initialize our object
      MyBase.New()

      ' This must equal the child type that EformProcessStepCollection declares.
      m_ObjectType = FBEnumerations.ObjectType.EformProcessStep

      'events must be wired up
      WireCollections()
   End Sub

   ''' <summary>
   ''' The name is written to the field directly, so constructing a step this way does not set the
   ''' sync flag to Edit.
   ''' </summary>
   Public Sub New(ByVal Name As String)

      'just call the base to initialize our object
      MyBase.New()

      m_ObjectType = FBEnumerations.ObjectType.EformProcessStep

      ' set the initial propertie
      m_Name = Name

      ' and wire up the events
      WireCollections()

   End Sub

#End Region

#Region "    Properties"

   Public Overrides Function ToString() As String
      Return m_Name
   End Function

#End Region

#Region "    Public Methods"

   ''' <summary>
   ''' Save throws if either the Business ancestor or the owning process cannot be found. It throws
   ''' on a duplicate name, and otherwise returns the base Save result.
   ''' </summary>
   Public Overrides Function Save() As Long

      Dim l As Long
      Dim p As EformProcess

      Dim b As Business.BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
      If b Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), b)
      End If

      ' If FindParent throws, the Business object is asked to supply the process parent instead.
      ' If FindParent returns Nothing without throwing, the check below still rejects the save.
      Try
         p = CType(FindParent(FBEnumerations.ObjectType.EformProcess), EformProcess)
      Catch ex As Exception
         p = CType(b.MakeBaseObjectParent(Me), EformProcess)
      End Try

      If p Is Nothing Then
         Throw New FBException(FBEnumerations.ErrorCodes.EformProcess_Object_Not_In_Parent_Tree, New Exception("EformProcessStep is not associated with a EformProcess object"), b)
      End If

      Dim sc As EformProcessStepCollection
      Dim s As EformProcessStep

      ' make sure we consider what is out there
      sc = CType(b.MakeObjectItem("Steps", p), EformProcessStepCollection)
      ' Fill loads the steps of process p, so the name check sees that process's other steps and
      ' not only those already in memory.
      sc.Fill()

      ' Names are compared trimmed and upper-cased, so "Review " and "review" count as the same
      ' name.
      s = sc.FindEformProcessStep(Name)
      ' For example, a new step with ID 0 named like stored step 7 finds ID 7, which is not 0, so
      ' Save throws. Editing step 7 itself finds ID 7 equal to its own ID and saves.
      If s Is Nothing OrElse s.EformProcessStepID = EformProcessStepID Then
         l = MyBase.Save()
      Else
         Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Name_Already_Exists, New Exception("Name '" & Name & "' already exists"), b)
      End If

      Return l

   End Function

   ''' <summary>
   ''' Left empty, since this object keeps no child collections whose IDs would need updating.
   ''' </summary>
   Public Overrides Sub UpdateChildIDs()

   End Sub
#End Region

End Class
