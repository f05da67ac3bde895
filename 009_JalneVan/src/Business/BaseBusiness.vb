' Declares the state of an abstract, serializable business base class. It lists the events it can
' raise for merges, status and workflow steps, and the public collections through which business
' objects are reached. Private fields hold login, caching, task-wizard type lists, PowerShell,
' OCR, license and disposal state. No logic runs here, so every field keeps its type's default
' (Nothing, False or zero) until some code assigns it. MustInherit means only derived classes can
' be instantiated.
Imports System.DirectoryServices
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Windows.Forms.Application
Imports FBPaths = JalneVan.Core.Extensions.PathExtensions
Imports Microsoft.Exchange.WebServices.Data
Imports System.Net.NetworkInformation
Imports JalneVan.Core.Extensions

Namespace Business

    <Serializable>
    <System.Xml.Serialization.XmlInclude(GetType(BaseBusiness))>
    Partial Public MustInherit Class BaseBusiness
        Implements IDisposable, ILog

#Region " Events "

        ''' <summary>
        ''' Each Event line declares an event of the named delegate type; RaiseEvent with no
        ''' subscribers does nothing, so attaching handlers is optional.
        ''' </summary>
        Public Event MergeProgress As MergeProgressEventHandler
        Public Event MergeStart As MergeStartEventHandler
        Public Event Status As StatusEventHandler
        Public Event FBEvent_Custom As FBEvent_CustomEventHandler
        Public Event FBEvent_Workflow_After_Step As FBEvent_Workflow_After_StepEventHandler
        Public Event FBEvent_Workflow_EMail As FBEvent_Workflow_EMailEventHandler
        Public Event FBEvent_Workflow_Before_Step As FBEvent_Workflow_Before_StepEventHandler
        Public Event FBEvent_Workflow_Regular_Route_Start As FBEvent_Workflow_Regular_Route_StartEventHandler
        Public Event FBEvent_Workflow_AdHoc_Route_Start As FBEvent_Workflow_AdHoc_Route_StartEventHandler

#End Region

#Region " Member Variables "

        ''' <summary>
        ''' Shared and Public, so this single lock object is common to every instance in the process
        ''' and any caller can synchronise on it; it is created once, when the class is first
        ''' initialised.
        ''' </summary>
        Public Shared oLock As New Object
        ''' <summary>
        ''' Friend rather than Private, so any code in the same assembly can read or overwrite it.
        ''' </summary>
        Friend m_CurrentGuid As String
        Private m_License As Hashtable
        Private m_BusinessLevelBypassList As List(Of String)
        Private m_Password As String
        Private m_LoggedInUser As User
        Private m_Contact As String
        Private m_LoggedIn As Boolean
        Private m_EveryDocumentRouteOccurances As Integer
        Private m_LogFile As String

        'Data Level Variable 
        Protected m_DataObject As Data.BaseData

#End Region

#Region "Business Classes"

        ''' <summary>
        ''' These are public fields, not properties, so any caller can replace or clear a collection
        ''' directly; each stays Nothing until assigned.
        ''' </summary>
        Public AutomationProcesses As RouteCollection
        Public Dashboards As DashboardCollection
        Public DocLocations As DocLocationCollection
        Public Groups As GroupCollection
        Public Monitors As MonitorCollection
        Public Plugins As PluginCollection
        Public Projects As ProjectCollection
        Public Reports As ReportCollection
        Public Scopes As ScopeCollection
        Public Servers As ServerCollection
        Public ServerGroups As ServerGroupCollection
        Public Settings As SettingCollection
        Public Stamps As StampCollection
        Public ScheduledJobs As ScheduledJobCollection
        Public Users As UserCollection
        Public Vendors As VendorCollection
        Public Widgets As WidgetCollection
        Public FileRelations As FileRelationCollection

        ''' <summary>
        ''' The Obsolete attribute makes every reference to this field produce a build warning with
        ''' this message; WithEvents lets methods in this class handle its events through Handles
        ''' clauses.
        ''' </summary>
        <Obsolete("Please avoid using obsolete objects")>
        Friend WithEvents ExtendedProperties As ExtendedPropertyCollection

        Public Integrations As Integration.IntegrationCollection

        Public DevKeys As DevKeyCollection

        Public SecurityHeaders As SecurityHeaderCollection

        Public IPAddressRanges As IPAddressRangeCollection

#End Region

#Region " User Login "

        Private m_ADAllowedDomains As List(Of String)
        Private m_ADPath As String
        Private m_ADUser As String
        Private m_ADPassWord As String
        Private m_FBUser As String
        Private m_FBPassWord As String
        Private m_LoggingInWithAD As Boolean

        Private m_IPAddress As String

        Private Const BypassString As String = "BYPASS-PLACEHOLDER"

        ''' <summary>
        ''' Returns a list of the ActiveDirectory login groups that designate a user as a JalneVan Admin.
        ''' </summary>
        Private ReadOnly ADAdminGroups As List(Of String)

#End Region

#Region "Cache"
        '*******************************************************************
        ' File Level Cache (Avoid going back to the database repeatedly)
        ' (It's important to note that we should NOT store in the cache table tables etc.
        ' Only objects that are subject to change.
        '*******************************************************************
        Private m_CacheTable As FBHashTable_Objects
        ''' <summary>
        ''' Being ReadOnly with no initializer, it stays zero unless a constructor assigns it, and
        ''' cannot change after construction.
        ''' </summary>
        Private ReadOnly m_MaxFileCacheCount As Integer
        ''' <summary>
        ''' Both attributes keep the hash algorithm out of binary and XML serialization, so a
        ''' deserialized copy holds Nothing here.
        ''' </summary>
        <NonSerialized>
        <System.Xml.Serialization.XmlIgnore>
        Private m_HashAlgorithm As System.Security.Cryptography.HashAlgorithm

        Private m_CacheTypes As List(Of FBEnumerations.ObjectType)

        '*******************************************************************
        ' Local Session Level Cache to avoid going to DB or even to cache server
        '*******************************************************************
        ''' <summary>
        ''' List of cached poject source joins. 
        ''' Useful for store procedures that are joined across datasouces
        ''' </summary>
        ''' <remarks></remarks>
        Private m_LocalCachedAppliedGroupsCollection As List(Of CachedAppliedGroup)
        Private m_LocalCachedProjectLinksDatasets As FBHashTable_Objects

#End Region

#Region "Task Wizard"

        Private m_ConditionTypes As List(Of Type)
        Private m_ActionTypes As List(Of Type)
        Private m_TermTypes As List(Of Type)

        Private m_OEMTermTypes As List(Of Type)
        Private m_OEMActionTypes As List(Of Type)

#End Region

#Region "PowerShell"

        Private msScript As Object
        ''' <summary>
        ''' A PowerShell runspace keeps session state between commands and implements IDisposable.
        ''' </summary>
        Private psRunSpace As System.Management.Automation.Runspaces.Runspace

#End Region

#Region "OCR"

        Private m_OCREngine As FBOCRA

#End Region

#Region " Constructor"
#End Region

#Region "License"

        ''' <summary>
        ''' Until assigned, the date holds Date.MinValue and the expired flag holds False.
        ''' </summary>
        Private m_LicenseExpirationDate As Date
        Private m_IsLicenseExpired As Boolean

#End Region

        ''' <summary>
        ''' Starts False, so a new instance counts as not yet disposed.
        ''' </summary>
        Private disposedValue As Boolean        ' To detect redundant calls


#Region "Field to Mask Name List"
        ''' <summary>
        ''' Dim at class level declares a Private field; this string-to-string dictionary is Nothing
        ''' until it is created.
        ''' </summary>
        Dim MaskFormatList As Dictionary(Of String, String)
#End Region

    End Class


End Namespace
