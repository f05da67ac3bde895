' Defines an Entity Framework entity for an automation event. It holds scheduling scalars (route
' step, priority, expiry, start and end times, status, server group and server) and many-to-one
' links to a document route, a server group and a server. The shared factory fills every
' non-nullable scalar and leaves the nullable ones at Nothing. Each scalar setter notifies the
' object context before and after its write. The navigation properties have no backing fields and
' read and write through the entity's RelationshipManager, so related objects live in the
' context's relationship state rather than in this class.
Imports JalneVan
Imports System.Data.Objects.DataClasses
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
''' <summary>
''' Entity for the AutomationEvent type of the ObdaTix model. Each setter wraps its field write in
''' ReportPropertyChanging and ReportPropertyChanged so the object context can track the change.
''' IsReference on the data contract keeps shared and circular references between related entities
''' intact when serialized.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="AutomationEvent")> _
<Serializable()> _
<DataContract(IsReference:=true)> _
Public Class AutomationEvent
    Inherits EntityObject
    #Region "Factory Method"

    '''<summary>
    ''' Create a new AutomationEvent object.
    ''' </summary>
    ''' <param name="automationEventID">Initial value of the AutomationEventID property.</param>
    ''' <param name="routeStepID">Initial value of the RouteStepID property.</param>
    ''' <param name="priority">Initial value of the Priority property.</param>
    ''' <param name="expireDate">Initial value of the ExpireDate property.</param>
    ''' <param name="status">Initial value of the Status property.</param>
    ''' <param name="serverGroupID">Initial value of the ServerGroupID property.</param>
    ''' <param name="serverID">Initial value of the ServerID property.</param>
    Public Shared Function CreateAutomationEvent(ByVal automationEventID As Integer, ByVal routeStepID As Integer,
                                                 ByVal priority As Integer, ByVal expireDate As Date,
                                                 ByVal status As Integer, ByVal serverGroupID As Integer,
                                                 ByVal serverID As Integer) As AutomationEvent
        ' Assigning through the properties rather than the fields sends each value through
        ' SetValidValue and the change reporting. RoutedItemID, OtherInfo, StartTime and EndTime
        ' are not parameters and stay Nothing. For example, CreateAutomationEvent(1, 5, 0, expiry,
        ' 0, 2, 3) yields an event with no routed item, no info text and no start or end time.
        Dim newEvent As New AutomationEvent
        newEvent.AutomationEventID = automationEventID
        newEvent.RouteStepID = routeStepID
        newEvent.Priority = priority
        newEvent.ExpireDate = expireDate
        newEvent.Status = status
        newEvent.ServerGroupID = serverGroupID
        newEvent.ServerID = serverID
        Return newEvent
    End Function

    #End Region

    #Region "Primitive Properties"

    ''' <summary>
    ''' AutomationEventID is the only entity key member. The equality check means re-assigning the
    ''' current value raises no Changing/Changed pair, which matters because the object context does
    ''' not allow key members of a tracked entity to change.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>
    <DataMember()>
    Public Property AutomationEventID() As Integer
        Get
            Return Me._AutomationEventID
        End Get
        Set(ByVal value As Integer)
            If Not (Me._AutomationEventID = value) Then
                Me.ReportPropertyChanging("AutomationEventID")
                Me._AutomationEventID = StructuralObject.SetValidValue(value, "AutomationEventID")
                Me.ReportPropertyChanged("AutomationEventID")
            End If
        End Set
    End Property
    Private _AutomationEventID As Integer

    ''' <summary>
    ''' Nullable and outside the key. Unlike the key setter, this one has no equality check, so
    ''' every assignment reports a change, even one that writes the same value.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>
    <DataMember()>
    Public Property RoutedItemID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._RoutedItemID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            ' Changing must come before the write and Changed after it, because the context
            ' captures the original value at Changing. Swapping the order or dropping either call
            ' would lose or misrecord the change.
            Me.ReportPropertyChanging("RoutedItemID")
            Me._RoutedItemID = StructuralObject.SetValidValue(value, "RoutedItemID")
            Me.ReportPropertyChanged("RoutedItemID")
        End Set
    End Property
    Private _RoutedItemID As Global.System.Nullable(Of Integer)

    ''' <summary>
    ''' Non-nullable, so a value is required by the factory; an object built with New holds 0 until
    ''' assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property RouteStepID() As Integer
        Get
            Return Me._RouteStepID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("RouteStepID")
            Me._RouteStepID = StructuralObject.SetValidValue(value, "RouteStepID")
            Me.ReportPropertyChanged("RouteStepID")
        End Set
    End Property
    Private _RouteStepID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>
    <DataMember()>
    Public Property OtherInfo() As String
        Get
            Return Me._OtherInfo
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("OtherInfo")
            ' True tells SetValidValue that Nothing is acceptable, matching IsNullable:=true on
            ' the attribute; DividerGroup's non-nullable string key passes False instead.
            Me._OtherInfo = StructuralObject.SetValidValue(value, true, "OtherInfo")
            Me.ReportPropertyChanged("OtherInfo")
        End Set
    End Property
    Private _OtherInfo As String

    ''' <summary>
    ''' SetValidValue passes any Integer through, so no range or ordering of priorities is enforced
    ''' in this class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property Priority() As Integer
        Get
            Return Me._Priority
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("Priority")
            Me._Priority = StructuralObject.SetValidValue(value, "Priority")
            Me.ReportPropertyChanged("Priority")
        End Set
    End Property
    Private _Priority As Integer

    ''' <summary>
    ''' A non-nullable Date: an instance made with New rather than the factory carries the default
    ''' Date until this is set.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property ExpireDate() As Date
        Get
            Return Me._ExpireDate
        End Get
        Set(ByVal value As Date)
            Me.ReportPropertyChanging("ExpireDate")
            Me._ExpireDate = StructuralObject.SetValidValue(value, "ExpireDate")
            Me.ReportPropertyChanged("ExpireDate")
        End Set
    End Property
    Private _ExpireDate As Date

    ''' <summary>
    ''' StartTime and EndTime are independent nullable values; neither setter compares them, so
    ''' nothing here requires EndTime to follow StartTime.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>
    <DataMember()>
    Public Property StartTime() As Global.System.Nullable(Of Date)
        Get
            Return Me._StartTime
        End Get
        Set(ByVal value As Global.System.Nullable(Of Date))
            Me.ReportPropertyChanging("StartTime")
            Me._StartTime = StructuralObject.SetValidValue(value, "StartTime")
            Me.ReportPropertyChanged("StartTime")
        End Set
    End Property
    Private _StartTime As Global.System.Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>
    <DataMember()>
    Public Property EndTime() As Global.System.Nullable(Of Date)
        Get
            Return Me._EndTime
        End Get
        Set(ByVal value As Global.System.Nullable(Of Date))
            Me.ReportPropertyChanging("EndTime")
            Me._EndTime = StructuralObject.SetValidValue(value, "EndTime")
            Me.ReportPropertyChanged("EndTime")
        End Set
    End Property
    Private _EndTime As Global.System.Nullable(Of Date)

    ''' <summary>
    ''' Stored as a plain Integer with no range check; any set of valid codes is not enforced by
    ''' this setter.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property Status() As Integer
        Get
            Return Me._Status
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("Status")
            Me._Status = StructuralObject.SetValidValue(value, "Status")
            Me.ReportPropertyChanged("Status")
        End Set
    End Property
    Private _Status As Integer

    ''' <summary>
    ''' ServerGroupID and ServerID are scalar columns set by the factory. The ServerGroup and Server
    ''' navigation properties below are resolved separately through the relationship manager, not
    ''' from these fields.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property ServerGroupID() As Integer
        Get
            Return Me._ServerGroupID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ServerGroupID")
            Me._ServerGroupID = StructuralObject.SetValidValue(value, "ServerGroupID")
            Me.ReportPropertyChanged("ServerGroupID")
        End Set
    End Property
    Private _ServerGroupID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>
    <DataMember()>
    Public Property ServerID() As Integer
        Get
            Return Me._ServerID
        End Get
        Set(ByVal value As Integer)
            Me.ReportPropertyChanging("ServerID")
            Me._ServerID = StructuralObject.SetValidValue(value, "ServerID")
            Me.ReportPropertyChanged("ServerID")
        End Set
    End Property
    Private _ServerID As Integer

    #End Region

    #Region "Navigation Properties"

    ''' <summary>
    ''' XmlIgnore and SoapIgnore drop the related entity from XML and SOAP serialization, while
    ''' DataMember keeps it in data-contract serialization. There, IsReference on the class lets
    ''' cycles between related entities be written once instead of recursing.
    ''' </summary>
    <XmlIgnore()>
    <SoapIgnore()>
    <DataMember()>
    <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_AutomationEvents_RoutedItems", "DocumentRoute")>
    Public Property DocumentRoute() As DocumentRoute
        Get
            ' The getter finds the reference end by association name and role name; both strings
            ' must match the model exactly or the lookup fails at run time. Value is Nothing when
            ' no related route is loaded or attached.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of DocumentRoute)("ObdaTix.FK_AutomationEvents_RoutedItems", "DocumentRoute").Value
        End Get
        Set(ByVal value As DocumentRoute)
            ' Assigning Value sets or replaces the single related route; assigning Nothing removes
            ' the link.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of DocumentRoute)("ObdaTix.FK_AutomationEvents_RoutedItems", "DocumentRoute").Value = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the EntityReference itself, hidden from designers by Browsable(False), so callers
    ''' can check IsLoaded or call Load before reading DocumentRoute.
    ''' </summary>
    <BrowsableAttribute(false)>
    <DataMember()>
    Public Property DocumentRouteReference() As EntityReference(Of DocumentRoute)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of DocumentRoute)("ObdaTix.FK_AutomationEvents_RoutedItems", "DocumentRoute")
        End Get
        Set(ByVal value As EntityReference(Of DocumentRoute))
            ' A Nothing reference is ignored rather than clearing the link. A non-Nothing one is
            ' installed as this entity's end of the association, which is how a deserializer
            ' reattaches the reference it restored.
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of DocumentRoute)("ObdaTix.FK_AutomationEvents_RoutedItems", "DocumentRoute", value)
            End If
        End Set
    End Property
    <XmlIgnore()>
    <SoapIgnore()>
    <DataMember()>
    <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_AutomationEvents_ServerGroups", "ServerGroup")>
    Public Property ServerGroup() As ServerGroup
        Get
            ' Same pattern as DocumentRoute, on the server-group association; the association and
            ' role strings here must match the model.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ServerGroup)("ObdaTix.FK_AutomationEvents_ServerGroups", "ServerGroup").Value
        End Get
        Set(ByVal value As ServerGroup)
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ServerGroup)("ObdaTix.FK_AutomationEvents_ServerGroups", "ServerGroup").Value = value
        End Set
    End Property
    <BrowsableAttribute(false)>
    <DataMember()>
    Public Property ServerGroupReference() As EntityReference(Of ServerGroup)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ServerGroup)("ObdaTix.FK_AutomationEvents_ServerGroups", "ServerGroup")
        End Get
        Set(ByVal value As EntityReference(Of ServerGroup))
            If value IsNot Nothing Then
                ' As with DocumentRouteReference, Nothing is skipped and only a real reference is
                ' installed.
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ServerGroup)("ObdaTix.FK_AutomationEvents_ServerGroups", "ServerGroup", value)
            End If
        End Set
    End Property
    <XmlIgnore()>
    <SoapIgnore()>
    <DataMember()>
    <EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_AutomationEvents_Servers", "Server")>
    Public Property Server() As Server
        Get
            ' Reads the related server through its own association; Value is Nothing when no
            ' server is loaded or attached.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Server)("ObdaTix.FK_AutomationEvents_Servers", "Server").Value
        End Get
        Set(ByVal value As Server)
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Server)("ObdaTix.FK_AutomationEvents_Servers", "Server").Value = value
        End Set
    End Property
    <BrowsableAttribute(false)>
    <DataMember()>
    Public Property ServerReference() As EntityReference(Of Server)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Server)("ObdaTix.FK_AutomationEvents_Servers", "Server")
        End Get
        Set(ByVal value As EntityReference(Of Server))
            If value IsNot Nothing Then
                ' Installs a deserialized or supplied reference; a Nothing value leaves the
                ' current link untouched.
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Server)("ObdaTix.FK_AutomationEvents_Servers", "Server", value)
            End If
        End Set
    End Property

    #End Region

End Class
End Namespace
