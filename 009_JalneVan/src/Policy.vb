''' <summary>
''' Defines a policy object that holds destruction periods, notification days and a disposition
''' action, together with its collection of rules and the rule object itself, all built on the
''' shared Base and BaseCollection plumbing. A Policy owns one PolicyRuleCollection, which is wired
''' to it during construction. The collection's Fill narrows its filter to the owning policy's ID
''' before loading. Populate turns each row of the first DataSet table into a PolicyRule. Policy and
''' PolicyRule both save only inside a tree that has a Business ancestor: they create a missing
''' Project or Policy parent through that Business, stamp the created and modified users from its
''' logged-in user, and then hand off to the base Save.
''' </summary>
<Serializable()>
Public Class Policy
    Inherits Base
    Private m_PolicyID As Long = 0
    Private m_ProjectID As Long = 0
    Private m_Name As String = ""
    Private m_Description As String = ""
    Private m_Status As FBEnumerations.PolicyStatus = FBEnumerations.PolicyStatus.Active
    ''' <summary>
    ''' Both dates start at 1990/01/01, converted from the string literal. Save treats that exact
    ''' value as "never saved" and sets the created stamps only while it is still present, so a
    ''' loaded or assigned date of 1990/01/01 would be overwritten on the next save.
    ''' </summary>
    Private m_DateCreated As DateTime = "1990/01/01"
    Private m_DateModified As DateTime = "1990/01/01"
    Private m_UserCreated As Long = 0
    Private m_UserModified As Long = 0
    ''' <summary>
    ''' The destruction period is kept as three separate counts of days, months and years, and
    ''' nothing in this class combines them into a date.
    ''' </summary>
    Private m_DestructionDays As Integer = 0
    Private m_DestructionMonths As Integer = 0
    Private m_DestructionYears As Integer = 0
    ''' <summary>
    ''' Holds a field name as plain text, defaulting to DateCreated; no code here checks it against
    ''' real properties.
    ''' </summary>
    Private m_ScheduleDateField As String = "DateCreated"
    Private m_RuleCount As Long = 0
    Private m_NotificationDays As Integer = 0
    Private m_DispositionAction As FBEnumerations.DispositionActions = FBEnumerations.DispositionActions.None
    Private m_RetainRecordFile As Boolean = True
    Private m_TypeOfRules As FBEnumerations.TypeOfRules = FBEnumerations.TypeOfRules.AllDocumentsInProject
    Private m_RecordCount As Long = 0
    Private m_ResetExistingRecord As Boolean = True
    ''' <summary>
    ''' The rule collection is excluded from both binary and XML serialization, so a serialized copy
    ''' of a policy carries none of its rules, and they must be loaded again through the
    ''' collection's Fill.
    ''' </summary>
    <NonSerialized(), Xml.Serialization.XmlIgnore()> Private m_PolicyRules As New PolicyRuleCollection
#Region " Properties "

    ''' <summary>
    ''' The ID is stored in the base object's m_ObjectID rather than in m_PolicyID.
    ''' PolicyRuleCollection.Fill reads m_ObjectID directly, and it gets the same value this
    ''' property returns.
    ''' </summary>
    Public Property PolicyID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            ' Only an object in the NoChange state is promoted to Edit. Any other sync state is
            ' left as it is, so assigning an ID never replaces a more specific pending state.
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    Public Property ProjectID() As Long
        Get
            Return m_ProjectID
        End Get
        Set(ByVal Value As Long)
            m_ProjectID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.PolicyStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.PolicyStatus)
            m_Status = Value
        End Set
    End Property
    Public Property DateCreated() As System.DateTime
        Get
            Return m_DateCreated
        End Get
        Set(ByVal Value As System.DateTime)
            m_DateCreated = Value
        End Set
    End Property
    Public Property DateModified() As System.DateTime
        Get
            Return m_DateModified
        End Get
        Set(ByVal Value As System.DateTime)
            m_DateModified = Value
        End Set
    End Property
    Public Property DestructionDays() As Integer
        Get
            Return m_DestructionDays
        End Get
        Set(ByVal Value As Integer)
            m_DestructionDays = Value
        End Set
    End Property
    Public Property DestructionMonths() As Integer
        Get
            Return m_DestructionMonths
        End Get
        Set(ByVal Value As Integer)
            m_DestructionMonths = Value
        End Set
    End Property
    Public Property DestructionYears() As Integer
        Get
            Return m_DestructionYears
        End Get
        Set(ByVal Value As Integer)
            m_DestructionYears = Value
        End Set
    End Property
    Public Property UserCreated() As Long
        Get
            Return m_UserCreated
        End Get
        Set(ByVal Value As Long)
            m_UserCreated = Value
        End Set
    End Property
    Public Property UserModified() As Long
        Get
            Return m_UserModified
        End Get
        Set(ByVal Value As Long)
            m_UserModified = Value
        End Set
    End Property
    Public Property RuleCount() As Long
        Get
            Return m_RuleCount
        End Get
        Set(ByVal Value As Long)
            m_RuleCount = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, so callers change rules through the returned instance, which is the same
    ''' collection registered in WireCollections, rather than swapping in a new one.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public ReadOnly Property PolicyRules() As PolicyRuleCollection
        Get
            Return m_PolicyRules
        End Get
    End Property
    Public Property ScheduleDateField() As String
        Get
            Return m_ScheduleDateField
        End Get
        Set(ByVal Value As String)
            m_ScheduleDateField = Value
        End Set
    End Property
    Public Property NotificationDays() As Integer
        Get
            Return m_NotificationDays
        End Get
        Set(ByVal Value As Integer)
            m_NotificationDays = Value
        End Set
    End Property
    Public Property DispositionAction() As FBEnumerations.DispositionActions
        Get
            Return m_DispositionAction
        End Get
        Set(ByVal Value As FBEnumerations.DispositionActions)
            m_DispositionAction = Value
        End Set
    End Property
    Public Property RetainRecordFile() As Boolean
        Get
            Return m_RetainRecordFile
        End Get
        Set(ByVal Value As Boolean)
            m_RetainRecordFile = Value
        End Set
    End Property
    Public Property TypeOfRules() As FBEnumerations.TypeOfRules
        Get
            Return m_TypeOfRules
        End Get
        Set(ByVal Value As FBEnumerations.TypeOfRules)
            m_TypeOfRules = Value
        End Set
    End Property
    Public Property RecordCount() As Long
        Get
            Return m_RecordCount
        End Get
        Set(ByVal Value As Long)
            m_RecordCount = Value
        End Set
    End Property
    Public Property ResetExistingRecord() As Boolean
        Get
            Return m_ResetExistingRecord
        End Get
        Set(ByVal Value As Boolean)
            m_ResetExistingRecord = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Registers the rule collection with the base wiring before the base adds its own, so that the
    ''' collection can later find this policy through FindParent, which Fill relies on.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        WireCollection(PolicyRules)
        MyBase.WireCollections()
    End Sub
    ''' <summary>
    ''' The object type is set before WireCollections runs, so it is already in place when the rule
    ''' collection is attached. The named constructor below follows the same order.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Policy
        WireCollections()
    End Sub
    Public Sub New(ByVal Name As String)
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.Policy
        m_Name = Name
        WireCollections()

    End Sub
    ''' <summary>
    ''' Returning the name lets lists and bound controls show a policy by its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Function Save() As Long
        'Before we do anything, search the parent hierachy
        'to determine if a Business object exists.  We must
        'have a Business object in order to be able to save...
        Dim oBusiness As Business.BaseBusiness
        Dim oProject As Project
        ' CType of a Nothing result gives Nothing, so a tree with no Business ancestor reaches the
        ' throw below instead of failing on the cast.
        oBusiness = CType(MyBase.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        If oBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), oBusiness)
        End If

        'Verify that the parent of this Policy is a Project object
        'If not, we need to make one...
        Try
            ' An exception from either the lookup or the cast falls back to having the Business
            ' create a Project parent for this policy. If the lookup simply returns Nothing
            ' without throwing, no parent is created and the check below throws.
            oProject = CType(MyBase.FindParent(FBEnumerations.ObjectType.Project), Project)
        Catch ex As Exception
            oProject = CType(oBusiness.MakeBaseObjectParent(Me), Project)
        End Try
        If oProject Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree, New Exception("Policy is not associated with a Project object"), oBusiness)
        End If

        ' Created stamps are set only while the created date is still the not-yet-set value.
        ' Modified stamps are set on every Save, from the time and user of this call.
        If m_DateCreated = CType("1990/01/01", DateTime) Then
            m_DateCreated = Date.Now
            m_UserCreated = oBusiness.LoggedInUser.UserID
        End If
        m_DateModified = Date.Now
        m_UserModified = oBusiness.LoggedInUser.UserID
        ' The stamps are written only after both parent checks pass, so a save that throws leaves
        ' them unchanged. The base Save's return value is passed through as is.
        Return MyBase.Save()

    End Function
    Public Overrides Sub UpdateChildIDs()
        'Nothing required for this object...
    End Sub
    Public Function GetActualPolicy() As String
        Return m_Name
    End Function


End Class
#Region "PolicyRuleCollection"
''' <summary>
''' Accepts only PolicyRule items. Every addition made through Add or AddNew raises ItemAdded first,
''' so a handler can veto it.
''' </summary>
<Serializable()>
Public Class PolicyRuleCollection
    Inherits BaseCollection

    ''' <summary>
    ''' Cancel is passed ByRef, so a handler that sets it to True stops the item from being wired or
    ''' appended.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Criteria used by Fill. Fill overwrites the PolicyID in it when the collection sits under a
    ''' Policy.
    ''' </summary>
    Private m_Filter As Filter.PolicyRuleFilter

    ''' <summary>
    ''' Plain adds always rewire the child. Only the two-argument overload can skip wiring, for
    ''' items that are already attached.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: type check, then the ItemAdded veto, then optional wiring,
    ''' then the append, and finally marking the cached dataset dirty. A vetoed item is dropped
    ''' silently, with no exception.
    ''' </summary>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        If TypeOf (NewItem) Is PolicyRule Then
            Dim Cancel = False
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Cancel = False Then
                If Rewire Then
                    WireChild(CType(NewItem, Base))
                End If
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            ' Any object that is not a PolicyRule, including Nothing, ends here with an
            ' FBException rather than being added.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Unlike Add, this always wires the new rule. It returns Nothing when a handler cancels, so
    ''' callers must check the result before using it.
    ''' </summary>
    Public Shadows Function AddNew() As PolicyRule
        Dim Cancel = False
        Dim NewItem As New PolicyRule
        RaiseEvent ItemAdded(NewItem, Cancel)
        If Cancel = False Then
            WireChild(CType(NewItem, Base))
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' An index at or beyond Count returns Nothing instead of throwing. For example, with 2 items,
    ''' Item(2) is Nothing.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal index As Integer) As PolicyRule
        Get
            If index <= List.Count - 1 Then
                Return CType(List(index), PolicyRule)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Builds one rule per row of the first table. Each rule goes through Add, so it is wired and
    ''' passes the ItemAdded veto. The rule is then filled by reading back the last item. Columns
    ''' that IsValidColumn rejects are skipped, and those properties keep their defaults.
    ''' </summary>
    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        Dim oDataRow As DataRow
        Dim Count As Long
        ' A missing DataSet returns -1, which callers can tell apart from 0, meaning a table with
        ' no rows.
        If IsNothing(ds) Then Return -1
        Count = 0
        For Each oDataRow In ds.Tables(0).Rows
            Count = Count + 1
            Add(New PolicyRule)
            With Item(Me.Count - 1)
                ' Setting RuleID on the new item promotes its sync flag to Edit, and the reset at
                ' the end of this block undoes that.
                If FBFunctions.IsValidColumn(oDataRow, "RuleID") Then .RuleID = CType(oDataRow("RuleID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "PolicyID") Then .PolicyID = CType(oDataRow("PolicyID"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "RuleName") Then .Name = CType(oDataRow("RuleName"), String)
                If FBFunctions.IsValidColumn(oDataRow, "EvaluationObject") Then .EvaluationObject = CType(oDataRow("EvaluationObject"), String)
                If FBFunctions.IsValidColumn(oDataRow, "EvaluationProperty") Then .EvaluationProperty = CType(oDataRow("EvaluationProperty"), String)
                If FBFunctions.IsValidColumn(oDataRow, "EvaluationOperator") Then .EvaluationOperator = CType(oDataRow("EvaluationOperator"), String)
                If FBFunctions.IsValidColumn(oDataRow, "EvaluationPropertyValue") Then .EvaluationPropertyValue = CType(oDataRow("EvaluationPropertyValue"), String)
                If FBFunctions.IsValidColumn(oDataRow, "EvaluationPropertyType") Then .EvaluationPropertyType = CType(oDataRow("EvaluationPropertyType"), String)
                ' The stored status value is cast straight to the enum, so any number in the
                ' column is accepted, even one that has no named member.
                If FBFunctions.IsValidColumn(oDataRow, "Status") Then .Status = CType(oDataRow("Status"), FBEnumerations.PolicyRuleStatus)
                If FBFunctions.IsValidColumn(oDataRow, "DateCreated") Then .DateCreated = CType(oDataRow("DateCreated"), DateTime)
                If FBFunctions.IsValidColumn(oDataRow, "DateModified") Then .DateModified = CType(oDataRow("DateModified"), DateTime)
                If FBFunctions.IsValidColumn(oDataRow, "UserCreated") Then .UserCreated = CType(oDataRow("UserCreated"), Long)
                If FBFunctions.IsValidColumn(oDataRow, "UserModified") Then .UserModified = CType(oDataRow("UserModified"), Long)
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange   'Since we are populating the object, it does not need to be synchronized so clear out the flag...
            End With
        Next
        MyBase.Populate(ds)
        ' Count tracks rows read, not the collection's size. A table of 3 rows loaded into a
        ' collection that already holds 2 rules returns 3.
        Return Count
    End Function
    ''' <summary>
    ''' A linear scan that returns the first rule whose ID matches, or Nothing when none does.
    ''' </summary>
    Public Function FindPolicyRule(ByVal RuleID As Long) As PolicyRule
        Dim Rule As PolicyRule
        For Each Rule In Me
            If Rule.RuleID = RuleID Then
                Return Rule
            End If
        Next
        Return Nothing
    End Function
    Public Function FindPolicyRule(ByVal Name As String) As PolicyRule
        Dim Rule As PolicyRule
        For Each Rule In Me
            ' Both sides are trimmed and upper-cased, so " Retention " matches "RETENTION", and
            ' only the first such rule is returned.
            If UCase(Trim(Rule.Name)) = UCase(Trim(Name)) Then
                Return Rule
            End If
        Next
        Return Nothing
    End Function
    Public Function FindPolicyRule(ByVal Separator As String, ByVal Name As String) As Policy
        Return Nothing
    End Function
    Public Overloads Sub Sort()
        ' The sort is keyed on SortOrder first and then Name, passed to the base Sort as one
        ' comma-separated string.
        Sort("SortOrder,Name")
    End Sub
    Public Overloads Property Filter() As Filter.PolicyRuleFilter
        Get
            Return m_Filter
        End Get
        Set(Value As Filter.PolicyRuleFilter)
            m_Filter = Value
        End Set
    End Property
    Public Overrides Function Fill() As Long
        Dim oParent As Object
        oParent = MyBase.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
        ' Only when the nearest parent is a Policy is the filter narrowed to that policy's ID.
        ' Otherwise the filter keeps whatever PolicyID it already had.
        If TypeOf oParent Is Policy Then
            Dim actualParent As Policy
            actualParent = CType(oParent, Policy)
            m_Filter.PolicyID = actualParent.m_ObjectID

        End If
        Fill = MyBase.Fill()
        ' With ClearOnFill set, the criteria are replaced after loading, so the next Fill starts
        ' from a fresh filter rather than reusing these criteria.
        If Filter.ClearOnFill Then Filter = New Filter.PolicyRuleFilter
    End Function
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.PolicyRuleCollection
        m_ChildObjectType = FBEnumerations.ObjectType.PolicyRule
        ' A filter is created up front, so Fill can assign to it without a null check.
        m_Filter = New Filter.PolicyRuleFilter
    End Sub
    Public Function FindDefaultPolicy() As PolicyRule
        Return Nothing
    End Function

    Public Function FindDatePolicy() As PolicyRule
        Return Nothing
    End Function

End Class
#End Region
#Region "PolicyRule"
''' <summary>
''' A single rule inside a policy. Its identity, sync state and save behaviour follow the same
''' pattern as Policy, with a Policy as the required parent instead of a Project.
''' </summary>
<Serializable()>
Public Class PolicyRule
    Inherits Base
    Private m_RuleID As Long = 0
    Private m_PolicyID As Long = 0
    Private m_Name As String = ""
    Private m_EvaluationObject As String = ""
    Private m_EvaluationProperty As String = ""
    Private m_EvaluationOperator As String = ""
    Private m_EvaluationPropertyValue As String = ""
    Private m_EvaluationPropertyType As String = ""
    Private m_Status As FBEnumerations.PolicyRuleStatus = FBEnumerations.PolicyRuleStatus.Active
    ''' <summary>
    ''' The same 1990/01/01 sentinel as in Policy, which Save uses to decide whether the created
    ''' stamps still need setting.
    ''' </summary>
    Private m_DateCreated As DateTime = "1990/01/01"
    Private m_DateModified As DateTime = "1990/01/01"
    Private m_UserCreated As Long = 0
    Private m_UserModified As Long = 0
#Region " Properties "

    ''' <summary>
    ''' The rule ID is stored in the base m_ObjectID. Assigning it moves NoChange to Edit, which is
    ''' why Populate resets the flag afterwards.
    ''' </summary>
    Public Property RuleID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then _
                    m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = Value
        End Set
    End Property
    Public Property PolicyID() As Long
        Get
            Return m_PolicyID
        End Get
        Set(ByVal Value As Long)
            m_PolicyID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property EvaluationObject() As String
        Get
            Return m_EvaluationObject
        End Get
        Set(ByVal Value As String)
            m_EvaluationObject = Value
        End Set
    End Property
    Public Property EvaluationProperty() As String
        Get
            Return m_EvaluationProperty
        End Get
        Set(ByVal Value As String)
            m_EvaluationProperty = Value
        End Set
    End Property
    Public Property EvaluationOperator() As String
        Get
            Return m_EvaluationOperator
        End Get
        Set(ByVal Value As String)
            m_EvaluationOperator = Value
        End Set
    End Property
    Public Property EvaluationPropertyValue() As String
        Get
            Return m_EvaluationPropertyValue
        End Get
        Set(ByVal Value As String)
            m_EvaluationPropertyValue = Value
        End Set
    End Property
    Public Property EvaluationPropertyType() As String
        Get
            Return m_EvaluationPropertyType
        End Get
        Set(ByVal Value As String)
            m_EvaluationPropertyType = Value
        End Set
    End Property
    Public Property Status() As FBEnumerations.PolicyRuleStatus
        Get
            Return m_Status
        End Get
        Set(ByVal Value As FBEnumerations.PolicyRuleStatus)
            m_Status = Value
        End Set
    End Property
    Public Property DateCreated() As System.DateTime
        Get
            Return m_DateCreated
        End Get
        Set(ByVal Value As System.DateTime)
            m_DateCreated = Value
        End Set
    End Property
    Public Property DateModified() As System.DateTime
        Get
            Return m_DateModified
        End Get
        Set(ByVal Value As System.DateTime)
            m_DateModified = Value
        End Set
    End Property
    Public Property UserCreated() As Long
        Get
            Return m_UserCreated
        End Get
        Set(ByVal Value As Long)
            m_UserCreated = Value
        End Set
    End Property
    Public Property UserModified() As Long
        Get
            Return m_UserModified
        End Get
        Set(ByVal Value As Long)
            m_UserModified = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A rule owns no child collections, so only the base wiring runs.
    ''' </summary>
    Friend Overrides Sub WireCollections()
        MyBase.WireCollections()
    End Sub
    Public Sub New()
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.PolicyRule
        WireCollections()
    End Sub
    Public Sub New(ByVal Name As String)
        MyBase.New()
        m_ObjectType = FBEnumerations.ObjectType.PolicyRule
        m_Name = Name
        WireCollections()

    End Sub
    Public Overrides Function ToString() As String
        Return m_Name
    End Function
    Public Overrides Function Save() As Long
        'Before we do anything, search the parent hierachy
        'to determine if a Business object exists.  We must
        'have a Business object in order to be able to save...
        Dim oBusiness As Business.BaseBusiness
        Dim oPolicy As Policy
        ' A tree without a Business ancestor gives Nothing here and is rejected before any stamps
        ' change.
        oBusiness = CType(MyBase.FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
        If oBusiness Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree, New Exception("Business Object not found in parent tree"), oBusiness)
        End If

        'Verify that the parent of this Rule is a Policy object
        'If not, we need to make one...
        Try
            ' An exception during the Policy lookup or cast makes the Business create a Policy
            ' parent for this rule. A plain Nothing result creates nothing and is rejected just
            ' below.
            oPolicy = CType(MyBase.FindParent(FBEnumerations.ObjectType.Policy), Policy)
        Catch ex As Exception
            oPolicy = CType(oBusiness.MakeBaseObjectParent(Me), Policy)
        End Try
        If oPolicy Is Nothing Then
            Throw New FBException(FBEnumerations.ErrorCodes.Policy_Object_Not_In_Parent_Tree, New Exception("Rule is not associated with a Policy object"), oBusiness)
        End If

        ' Created stamps are set only while the created date is still the not-yet-set value.
        ' Modified stamps are set on every Save, from the time and user of this call.
        If m_DateCreated = CType("1990/01/01", DateTime) Then
            m_DateCreated = Date.Now
            m_UserCreated = oBusiness.LoggedInUser.UserID
        End If
        m_DateModified = Date.Now
        m_UserModified = oBusiness.LoggedInUser.UserID
        ' The base Save runs last, after the parent checks and stamping have succeeded, and its
        ' result is returned as is.
        Return MyBase.Save()

    End Function
    Public Overrides Sub UpdateChildIDs()
        'Nothing required for this object...
    End Sub
    Public Function GetActualPolicy() As String
        Return m_Name
    End Function


End Class

#End Region
