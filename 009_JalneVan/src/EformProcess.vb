' Represents a named process within a project and owns a collection of process steps.
' WireCollections attaches Items_ItemAdded to the steps collection, so each step added there is
' stamped with this process's ID. UpdateChildIDs later copies the current ID onto every step. Save
' requires a business object and a project in the parent chain, then reloads the project's
' processes to reject a duplicate name, and only after that defers to the base save.
Option Explicit On
Imports System.Xml.Serialization

<Serializable()> Public Class EformProcess
    Inherits Base
    'Class properties
    Private m_ProjectID As Long = 0
    Private m_Name As String = String.Empty
    ''' <summary>
    ''' Stored as the enum but exposed by AutoRun as Long, so values convert between the two on
    ''' every get and set.
    ''' </summary>
    Private m_AutoRun As FBEnumerations.EFormAutoGenerate = FBEnumerations.EFormAutoGenerate.NoAutoGenerate
    'Collection properties
    <NonSerialized(), XmlIgnore()>
    Private m_Steps As New EformProcessStepCollection
    ''' <summary>
    ''' Neither the property nor its field is serialized, so steps do not travel with a serialized
    ''' process.
    ''' </summary>
    <XmlIgnore()> Public Property Steps() As EformProcessStepCollection
        Get
            Return m_Steps
        End Get
        Set(value As EformProcessStepCollection)
            ' Assigning a new collection wires it and moves Items_ItemAdded off the previous one.
            If m_Steps IsNot Nothing Then
                RemoveHandler m_Steps.ItemAdded, AddressOf Items_ItemAdded
            End If
            m_Steps = value
            ' Wiring is skipped for Nothing because WireCollections removes and adds the handler
            ' on m_Steps directly.
            If m_Steps IsNot Nothing Then
                WireCollections()
            End If
        End Set
    End Property
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ProjectID = Value
        End Set
    End Property
    Public Property EformProcessID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_ObjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_Name = Value
        End Set
    End Property
    Public Property AutoRun() As Long
        Get
            Return m_AutoRun
        End Get
        Set(ByVal Value As Long)
            If Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then
                Me.m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            End If
            m_AutoRun = Value
        End Set
    End Property
    'Setup object collections
    Friend Overrides Sub WireCollections()

        'Setup child collections
        WireCollection(m_Steps)
        ' Removing first keeps a single subscription, so running WireCollections again from the
        ' constructor and from the Steps setter does not fire Items_ItemAdded twice per step.
        RemoveHandler m_Steps.ItemAdded, AddressOf Items_ItemAdded
        AddHandler m_Steps.ItemAdded, AddressOf Items_ItemAdded
        MyBase.WireCollections()
    End Sub
    'class methods
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.EformProcess
        WireCollections() 'Needs to execute after setting property values
    End Sub
    Public Sub New(ByVal Name As String)
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.EformProcess
        ' Assigned to the field rather than through Name, so constructing with a name leaves the
        ' sync flag unchanged.
        m_Name = Name
        WireCollections() 'Needs to execute after setting property values
    End Sub

    Public Overrides Function ToString() As String
        Return m_Name
    End Function

    Public Overrides Function Save() As Long
        Dim b As Business.BaseBusiness
        Dim parentProject As Project
        Dim coll As EformProcessCollection
        Dim tstObj As EformProcess
        b = FindParent(FBEnumerations.ObjectType.Business)
        If b Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), b)
        End If
        'make sure that there is a parent project object
        Try
            ' If this lookup throws, the business object is asked to build a parent project; a
            ' Nothing from either path is rejected just below.
            parentProject = FindParent(FBEnumerations.ObjectType.Project)
        Catch ex As Exception
            'no parent found.  Try to create one from the business object.
            parentProject = b.MakeBaseObjectParent(Me)
        End Try

        'exit if the project does not exist (Abort!)
        If parentProject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("EformProcess is not associated with a Project object"), b)
        End If

        'Now, make sure it is unique
        coll = b.MakeObjectItem("EformProcesses", parentProject)
        ' Fill reads from the data layer, so the check below sees saved processes and not only
        ' those in memory.
        coll.Fill()
        tstObj = coll.FindEformProcess(Me.Name)
        ' Saving goes ahead when no process has the name or when the match is this record; e.g.
        ' this ID 7 matching ID 7 saves, while matching ID 9 throws. Names compare trimmed and
        ' case-insensitive, so ' Intake' equals 'INTAKE'.
        If tstObj Is Nothing OrElse tstObj.EformProcessID = Me.EformProcessID Then
            ' go ahead and save
            Save = MyBase.Save()
        Else
            Throw New FBException(FBEnumerations.ErrorCodes.Vendor_Name_Already_Exists, New Exception(Name & " already exists."), b)
        End If
    End Function

    Public Overrides Sub UpdateChildIDs()
        Dim ep As EformProcessStep
        For Each ep In Me.m_Steps
            ' Only differing steps are assigned, so steps already holding this ID are left
            ' untouched.
            If ep.EformProcessID <> Me.ID Then
                ep.EformProcessID = Me.ID
            End If
        Next

    End Sub
    Private Sub Items_ItemAdded(NewObject As Base, ByRef Cancel As Boolean)
        If TypeOf NewObject Is EformProcessStep Then
            Dim mp As EformProcessStep
            mp = NewObject
            mp.EformProcessID = m_ObjectID
        End If
    End Sub
End Class
