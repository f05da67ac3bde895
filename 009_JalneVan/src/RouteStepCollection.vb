Imports System.Runtime.InteropServices
Imports JalneVan.Filter
Imports JalneVan.Business.IO
Imports JalneVan.Business.ImportExport
''' <summary>
''' A collection of route step objects
''' </summary>
''' <remarks>
''' Route steps contain the business object
'''  needed to define a workflow.  They can be made
'''  up of users or roles and define where
'''  the object goes next.
''' </remarks>
<Serializable()> _
Public Class RouteStepCollection
    Inherits BaseCollection

    Private m_Filter As New RouteStepFilter
#Region "Events"
    ''' <summary>
    ''' Raised before the item joins the list; setting Cancel to True keeps it out.
    ''' </summary>
    Public Event ItemAdded(ByVal NewItem As Base, ByRef Cancel As Boolean)
#End Region
#Region "Properties"
    ''' <summary>
    ''' A filter object to filter the collectioncontents.
    ''' </summary>
    Public Shadows Property Filter() As RouteStepFilter
        Get
            Return m_Filter
        End Get
        Set(ByVal value As RouteStepFilter)
            m_Filter = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''' <summary>
    ''' Adds an real item to the colleciton
    ''' </summary>
    ''' <param name="NewItem">The real item object to add must inherit from base.</param>
    Public Overrides Sub Add(ByVal NewItem As Object)
        Me.Add(NewItem, True)
    End Sub
    ''' <summary>
    ''' Adds an real item to the colleciton
    ''' </summary>
    ''' <param name="NewItem">The real item object to add must inherit from base.</param>
    Public Overrides Sub Add(ByVal NewItem As Object, ByVal Rewire As Boolean)
        Dim Cancel As Boolean = False

        If TypeOf NewItem Is RouteStep Then
            ' Cancel is passed ByRef, so any handler can veto the add. A vetoed item is not
            ' wired, not listed, and does not mark the data set dirty.
            RaiseEvent ItemAdded(NewItem, Cancel)
            If Not Cancel Then
                If Rewire Then WireChild(NewItem)
                List.Add(NewItem)
                m_DataSetDirty = True
            End If
        Else
            ' Any object that is not a RouteStep is refused with an exception instead of being
            ' silently skipped.
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Collection does not support this object type"), Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Adds a new route step object to the collection and returns a reference to it
    ''' </summary>
    ''' <returns>A reference to the new object instance</returns>
    Public Function AddNew() As RouteStep

        Dim Cancel As Boolean = False
        Dim NewItem As New RouteStep
        RaiseEvent ItemAdded(NewItem, Cancel)

        If Not Cancel Then
            WireChild(NewItem)
            List.Add(NewItem)
            m_DataSetDirty = True
            Return NewItem
        End If
        ' Callers must check for Nothing, because a handler may have cancelled the new step.
        Return Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As RouteStep
        Get
            ' An index past the end gives Nothing. A negative index is not checked here and
            ' goes straight to List.
            If (index <= List.Count - 1) Then
                Return List(index)
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides Function Populate(ByVal ds As DataSet) As Long
        ' A missing DataSet returns -1, unlike an empty table, which returns 0.
        If ds Is Nothing Then Return -1
        Dim ReturnValue As Long = 0

        For Each dr As System.Data.DataRow In ds.Tables(0).Rows
            ' The count is of rows read from the first table, even when a handler cancels the
            ' add, so it can exceed the number of steps added.
            ReturnValue += 1
            ' Populate assumes no ItemAdded handler cancels this add, because the With block
            ' below edits whatever step is last in the list, not the one just created.
            Me.Add(New RouteStep)
            With Me.Item(Me.Count - 1)
                If IsValidColumn(dr, "RouteID") Then .RouteID = dr("RouteID")
                If IsValidColumn(dr, "RouteStepID") Then .RouteStepID = dr("RouteStepID")
                If IsValidColumn(dr, "Name") Then .Name = dr("Name")
                If IsValidColumn(dr, "StepNumber") Then .StepNumber = dr("StepNumber")
                If IsValidColumn(dr, "UserID") Then .UserID = dr("UserID")
                If IsValidColumn(dr, "DueDays") Then .DueDays = dr("DueDays")
                If IsValidColumn(dr, "StepPercent") Then .StepPercent = dr("StepPercent")
                If IsValidColumn(dr, "NumProcessed") Then .NumProcessed = dr("NumProcessed")
                If IsValidColumn(dr, "NextRouteID") Then .NextRouteID = dr("NextRouteID")
                If IsValidColumn(dr, "UserList") Then .UserList = dr("UserList")
                If IsValidColumn(dr, "StepType") Then .StepType = dr("StepType")
                If IsValidColumn(dr, "FieldNumber") Then
                    ' Only FieldNumber is checked for a numeric value; a non-numeric value
                    ' leaves the property as it was instead of failing the assignment.
                    If IsNumeric(dr("FieldNumber")) Then .FieldNumber = dr("FieldNumber")
                End If
                If IsValidColumn(dr, "FieldValue") Then .FieldValue = dr("FieldValue")
                If IsValidColumn(dr, "UpdateFieldNumber") Then .UpdateFieldNumber = dr("UpdateFieldNumber")
                If IsValidColumn(dr, "UpdateFieldValue") Then .UpdateFieldValue = dr("UpdateFieldValue")
                If IsValidColumn(dr, "RouteDirection") Then .RouteDirection = dr("RouteDirection")
                If IsValidColumn(dr, "SetNextDueDate") Then .SetNextDueDate = dr("SetNextDueDate")
                If IsValidColumn(dr, "DueHours") Then .DueHours = dr("DueHours")
                If IsValidColumn(dr, "StatusFlag") Then .StatusFlag = dr("StatusFlag")
                If IsValidColumn(dr, "RouteWait") Then .RouteWait = dr("RouteWait")
                If IsValidColumn(dr, "DueField") Then .DueField = dr("DueField")
                If IsValidColumn(dr, "NotifyEmail") Then .NotifyEmail = dr("NotifyEmail")
                If IsValidColumn(dr, "RejectToStep") Then .RejectToStep = dr("RejectToStep")
                If IsValidColumn(dr, "PromptComplete") Then .PromptComplete = dr("PromptComplete")
                If IsValidColumn(dr, "PromptReject") Then .PromptReject = dr("PromptReject")
                If IsValidColumn(dr, "PromptUser") Then .PromptUser = dr("PromptUser")
                If IsValidColumn(dr, "ShowButtonComplete") Then .ShowButtonComplete = dr("ShowButtonComplete")
                If IsValidColumn(dr, "ShowButtonReject") Then .ShowButtonReject = dr("ShowButtonReject")
                If IsValidColumn(dr, "ShowButtonReassign") Then .ShowButtonReassign = dr("ShowButtonReassign")
                If IsValidColumn(dr, "VotePercent") Then .VotePercent = dr("VotePercent")
                If IsValidColumn(dr, "VoteWaitForAll") Then .VoteWaitForAll = dr("VoteWaitForAll")
                If IsValidColumn(dr, "IDCode") Then .IDCode = dr("IDCode")
                If IsValidColumn(dr, "UpdateFieldValueOld") Then .UpdateFieldValueOld = dr("UpdateFieldValueOld")
                If IsValidColumn(dr, "Authenticate") Then .Authenticate = dr("Authenticate")
                If IsValidColumn(dr, "Description") Then .Description = dr("Description")
                If IsValidColumn(dr, "UserName") Then .UserName = dr("UserName")
                If IsValidColumn(dr, "QueueItemsSortOrder") Then .QueueItemsSortOrder = dr("QueueItemsSortOrder")
                ' Set after every column is copied, so a freshly loaded step ends up with no
                ' pending sync state.
                .SyncFlag = Core.Models.Enums.ObjectSyncFlag.NoChange
            End With
        Next
        ' The base is given the same DataSet only after all rows have become steps.
        MyBase.Populate(ds)
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Find a specific routestep
    ''' </summary>
    ''' <param name="RouteStepID">The ID of the routestep to find</param>
    ''' <returns>A reference to the routestep or null if not found</returns>
    Public Function FindRouteStep(ByVal RouteStepID As Long) As RouteStep

        For Each RouteStep As RouteStep In Me
            ' Returns the first step with this ID if more than one step shares it.
            If RouteStep.RouteStepID = RouteStepID Then
                Return RouteStep
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Find a specific routestep
    ''' </summary>
    ''' <param name="RouteStepName">The name of the routestep to find</param>
    ''' <returns>A reference to the routestep or null if not found</returns>
    Public Function FindRouteStep(ByVal RouteStepName As String) As RouteStep

        For Each RouteStep As RouteStep In Me
            ' Matching ignores case and surrounding spaces on both sides, and the first match
            ' in list order wins.
            If UCase(Trim(RouteStep.Name)) = UCase(Trim(RouteStepName)) Then
                Return RouteStep
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Find a routestep based on an IdCode
    ''' </summary>
    ''' <param name="IdCode">The idcode of the routestep</param>
    Public Function FindRouteStepByIdCode(ByVal IdCode As String) As RouteStep

        For Each RouteStep As RouteStep In Me
            ' Unlike the name lookup, this compares the code exactly, with case and spaces
            ' counted.
            If RouteStep.IDCode = IdCode Then
                Return RouteStep
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Sub Sort()
        MyBase.Sort("Name")
    End Sub

    Public Overrides Function Fill() As Long
        Dim Route As Object = Me.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)

        If TypeOf Route Is Route Then
            Dim ParentRoute As Route = Route
            ' The filter is limited to the parent route before the base fill runs. When the
            ' parent is not a Route, any RouteID already on the filter is used as it stands.
            Me.m_Filter.RouteID = ParentRoute.m_ObjectID
        End If


        Dim ReturnValue As Long = MyBase.Fill()
        ' After a fill, clear the filter
        If Me.Filter.ClearOnFill Then Me.Filter = New RouteStepFilter

        Return ReturnValue
    End Function

#End Region
    Public Sub New()
        m_ObjectType = FBEnumerations.ObjectType.RouteStepCollection
        m_ChildObjectType = FBEnumerations.ObjectType.RouteStep
    End Sub
End Class
