' Declares the notification events of the business base class and exposes its caches and logged-in
' user through properties. Most of these properties just hand back a backing field.
' CachedAppliedGroups is the exception: it fills its list on demand for the logged-in user. The
' routing rule type lists can be assigned from outside and read back later, so the types they hold
' are kept between uses.
Option Strict On
Imports JalneVan.Data
Imports JalneVan.Core.Enumerations

Namespace Business

#Region "Event args classes"


#End Region

#Region "Class: Base Business Object..."
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog
#Region " Shared members "
#Region "Event declarations"
        ''' <summary>
        ''' Most events come in Before/After pairs around one operation (document revision, barcode,
        ''' collection fetch, cache clear/set/get, report run). Logging, workflow debug, applied
        ''' group data and e-mail each have a single event.
        ''' </summary>
        Public Event FBEvent_Before_Doc_Revision As FBEvent_Before_Doc_RevisionEventHandler
        Public Event FBEvent_After_Doc_Revision As FBEvent_After_Doc_RevisionEventHandler
        Public Event FBEvent_Before_Barcode As FBEvent_Before_BarcodeEventHandler
        Public Event FBEvent_After_Barcode As FBEvent_After_BarcodeEventHandler
        Public Event FBEvent_Before_Get_Collection As FBEvent_Before_Get_CollectionEventHandler
        Public Event FBEvent_After_Get_Collection As FBEvent_After_Get_CollectionEventHandler
        Public Event FBEvent_LogObjectActivity As FBEvent_LogObjectActivityEventHandler
        Public Event FBEvent_Before_CacheTable_Clear As FBEvent_Before_CacheTable_ClearEventHandler
        Public Event FBEvent_After_CacheTable_Clear As FBEvent_After_CacheTable_ClearEventHandler
        Public Event FBEvent_Before_CacheTable_Set As FBEvent_Before_CacheTable_SetEventHandler
        Public Event FBEvent_After_CacheTable_Set As FBEvent_After_CacheTable_SetEventHandler
        Public Event FBEvent_Before_CacheTable_Get As FBEvent_Before_CacheTable_GetEventHandler
        Public Event FBEvent_After_CacheTable_Get As FBEvent_After_CacheTable_GetEventHandler
        Public Event FBEvent_Workflow_DebugEvent As FBEvent_Workflow_DebugEventEventHandler
        Public Event FBEvent_After_Get_AppliedGroupData As FBEvent_After_Get_AppliedGroupDataEventHandler
        Public Event FBEvent_EMail As FBEvent_EMailEventHandler
        Public Event FBEvent_Before_RunReport As FBEvent_Before_RunReportEventHandler
        Public Event FBEvent_After_RunReport As FBEvent_After_RunReportEventHandler
#End Region
#End Region

#Region "Class Properties"
#End Region

#Region "Class shared Properties"
        ''' <summary>
        ''' Returns whatever m_CacheTable holds at the time. Unlike CachedAppliedGroups, this getter
        ''' never creates the table, so callers should allow for Nothing.
        ''' </summary>
        Public ReadOnly Property CacheTable() As FBHashTable_Objects
            Get
                Return m_CacheTable
            End Get
        End Property
        Public ReadOnly Property CacheTypes() As System.Collections.Generic.List(Of FBEnumerations.ObjectType)
            Get
                Return m_CacheTypes
            End Get
        End Property
        Public ReadOnly Property CacheProjectLinkDatasets() As FBHashTable_Objects
            Get
                Return m_LocalCachedProjectLinksDatasets
            End Get
        End Property
        Public ReadOnly Property CachedAppliedGroups As List(Of CachedAppliedGroup)
            Get
                ' A null or empty list both count as not loaded. If the load adds no groups, every
                ' later read builds a new list and loads again.
                If m_LocalCachedAppliedGroupsCollection Is Nothing OrElse m_LocalCachedAppliedGroupsCollection.Count = 0 Then
                    m_LocalCachedAppliedGroupsCollection = New List(Of CachedAppliedGroup)()
                    ' The fresh list is filled in place and then kept, so later reads reuse it.
                    ' The groups depend on LoggedInUser as it stands at the first load that
                    ' returns anything.
                    LoadAllAppliedGroups(LoggedInUser, m_LocalCachedAppliedGroupsCollection)
                End If
                Return m_LocalCachedAppliedGroupsCollection
            End Get
        End Property

        ' saved so we will not have to scan for dlls as it is very resource intensive...
        Public Property RoutingRulesConditionTypes As List(Of Type)
            Get
                Return m_ConditionTypes
            End Get
            Set(ByVal value As List(Of Type))
                ' The list is stored without checks, and Nothing is accepted.
                m_ConditionTypes = value
            End Set
        End Property
        Public Property RoutingRulesActionTypes As List(Of Type)
            Get
                Return m_ActionTypes
            End Get
            Set(ByVal value As List(Of Type))
                m_ActionTypes = value
            End Set
        End Property
#End Region

#Region "Class Instance Properties"
        ''' <summary>
        ''' Read-only here, so the user can only be changed through m_LoggedInUser.
        ''' </summary>
        Public ReadOnly Property LoggedInUser() As User
            Get
                Return m_LoggedInUser
            End Get
        End Property
#End Region

    End Class
#End Region

End Namespace
