' Deletes, locates and wires up the business objects behind the web-service entry points of the
' shared business base class. The delete method turns a numeric type code into a concrete class,
' loads the item by ID and hands it to a deletion routine on the business instance the caller
' passes in. The document-path method works only when the data object is local. It opens a
' connection if one is not already open and raises a before-event whose handlers can cancel the
' lookup or supply their own path, then closes only a connection it opened itself. WireCollections
' hooks up the child collections and sets owner values on every extended property added to this
' instance's ExtendedProperties collection. The GetObjectData overload here forwards to a
' four-argument form with False as the last argument.
Imports System.IO
Imports JalneVan.FBEventArgs

Namespace Business

	Partial Public MustInherit Class BaseBusiness
		Implements System.IDisposable
		Implements ILog


#Region "Collection"
#End Region


#Region "WebServices"

		''' <summary>
		''' Maps ObjectType to one concrete class per Case and loads the item with GetObjectItem. It
		''' casts the item with CType, then passes it to FBBusiness.DeleteObjectItem and returns
		''' that Boolean. In every branch except Document, the load goes through this instance while
		''' the delete goes through the FBBusiness argument, so both must reach the same data for
		''' the delete to act on the loaded item. FBBusiness is ByRef but is never reassigned here.
		''' A type code that matches no Case loads and deletes nothing.
		''' </summary>
		Public Function WebService_DeleteObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByRef FBBusiness As BaseBusiness) As Boolean
			' Starts False, so a type code with no matching Case returns False without raising an
			' error.
			Dim bResults As Boolean = False

			' The Integer argument is compared with the enumeration members, so a caller must send
			' the numeric value of one of them, for example the value of ObjectType.Project, to
			' reach that branch.
			Select Case ObjectType

				Case JalneVan.FBEnumerations.ObjectType.Annotation
					' The pattern repeats in every branch below. If GetObjectItem returns an
					' object of another class, CType throws an InvalidCastException before any
					' delete is tried. The typed local fixes, at compile time, which
					' DeleteObjectItem overload the call binds to.
					Dim oObj As Annotation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Annotation, ObjectID), Annotation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Archive
					Dim oObj As Archive = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Archive, ObjectID), Archive)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Audit
					Dim oObj As Audit = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Audit, ObjectID), Audit)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.AutomationEvent
					Dim oObj As AutomationEvent = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.AutomationEvent, ObjectID), AutomationEvent)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Batch
					Dim oObj As Batch = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Batch, ObjectID), Batch)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Box
					Dim oObj As Box = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Box, ObjectID), Box)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.CAR
					Dim oObj As CAR = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.CAR, ObjectID), CAR)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ChecklistItem
					Dim oObj As ChecklistItem = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ChecklistItem, ObjectID), ChecklistItem)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Checkout
					Dim oObj As Checkout = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Checkout, ObjectID), Checkout)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Dashboard
					Dim oObj As Dashboard = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Dashboard, ObjectID), Dashboard)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Divider
					Dim oObj As Divider = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Divider, ObjectID), Divider)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocLocation
					Dim oObj As DocLocation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocLocation, ObjectID), DocLocation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Document
					' Only this branch loads the item through FBBusiness.GetObjectItem instead of
					' this instance's GetObjectItem. Loading and deleting therefore both go
					' through the passed business object here.
					Dim oObj As Document = CType(FBBusiness.GetObjectItem(JalneVan.FBEnumerations.ObjectType.Document, ObjectID), Document)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentComment
					Dim oObj As DocumentComment = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentComment, ObjectID), DocumentComment)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentRel
					Dim oObj As DocumentRel = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentRel, ObjectID), DocumentRel)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentSec
					Dim oObj As DocumentSec = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentSec, ObjectID), DocumentSec)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentSig
					Dim oObj As DocumentSig = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentSig, ObjectID), DocumentSig)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Eform
					Dim oObj As Eform = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Eform, ObjectID), Eform)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformData
					Dim oObj As EformData = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformData, ObjectID), EformData)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformProcess
					Dim oObj As EformProcess = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformProcess, ObjectID), EformProcess)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformProcessStep
					Dim oObj As EformProcessStep = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformProcessStep, ObjectID), EformProcessStep)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ExtendedProperty
					Dim oObj As ExtendedProperty = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExtendedProperty, ObjectID), ExtendedProperty)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ExtraData
					Dim oObj As ExtraData = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExtraData, ObjectID), ExtraData)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Field
					Dim oObj As Field = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Field, ObjectID), Field)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FBRegexPattern
					Dim oObj As FBRegexPattern = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FBRegexPattern, ObjectID), FBRegexPattern)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FieldSecurity
					Dim oObj As FieldSecurity = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FieldSecurity, ObjectID), FieldSecurity)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.File
					Dim oObj As File = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.File, ObjectID), File)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileComment
					Dim oObj As FileComment = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileComment, ObjectID), FileComment)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileRelation
					Dim oObj As FileRelation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileRelation, ObjectID), FileRelation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileSecurity
					Dim oObj As FileSecurity = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileSecurity, ObjectID), FileSecurity)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.CheckListDef
					' The enumeration member is spelled CheckListDef while the class is
					' ChecklistDef; both names are kept exactly as they appear.
					Dim oObj As ChecklistDef = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.CheckListDef, ObjectID), ChecklistDef)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileLabel
					Dim oObj As FileLabel = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileLabel, ObjectID), FileLabel)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Group
					Dim oObj As Group = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Group, ObjectID), Group)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Label
					' The Label type code loads and deletes a ProjectLabel; no class named Label
					' is used.
					Dim oObj As ProjectLabel = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Label, ObjectID), ProjectLabel)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Monitor
					Dim oObj As Monitor = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Monitor, ObjectID), Monitor)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Overlay
					Dim oObj As Overlay = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Overlay, ObjectID), Overlay)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Page
					Dim oObj As Page = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Page, ObjectID), Page)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Plugin
					Dim oObj As Plugin = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Plugin, ObjectID), Plugin)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ProcessRouteRevision
					Dim oObj As ProcessRouteRevision = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ProcessRouteRevision, ObjectID), ProcessRouteRevision)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Project
					Dim oObj As Project = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Project, ObjectID), Project)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Record
					Dim oObj As Record = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Record, ObjectID), Record)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RecordNotification
					Dim oObj As RecordNotification = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RecordNotification, ObjectID), RecordNotification)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Reason
					Dim oObj As Reason = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Reason, ObjectID), Reason)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Report
					Dim oObj As Report = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Report, ObjectID), Report)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ReportParm
					Dim oObj As ReportParm = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ReportParm, ObjectID), ReportParm)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ReportSort
					Dim oObj As ReportSort = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ReportSort, ObjectID), ReportSort)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Request
					Dim oObj As Request = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Request, ObjectID), Request)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Route
					Dim oObj As Route = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Route, ObjectID), Route)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStep
					Dim oObj As RouteStep = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStep, ObjectID), RouteStep)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepChecklist
					Dim oObj As RouteStepChecklist = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepChecklist, ObjectID), RouteStepChecklist)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepTask
					Dim oObj As RouteStepTask = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepTask, ObjectID), RouteStepTask)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Scope
					Dim oObj As Scope = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Scope, ObjectID), Scope)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Separator
					Dim oObj As Separator = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Separator, ObjectID), Separator)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Server
					Dim oObj As Server = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Server, ObjectID), Server)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ServerGroup
					Dim oObj As ServerGroup = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ServerGroup, ObjectID), ServerGroup)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Stamp
					Dim oObj As Stamp = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Stamp, ObjectID), Stamp)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.User
					Dim oObj As User = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.User, ObjectID), User)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.UserGridSetting
					Dim oObj As UserGridSetting = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.UserGridSetting, ObjectID), UserGridSetting)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.UserSetting
					Dim oObj As UserSetting = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.UserSetting, ObjectID), UserSetting)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Vendor
					Dim oObj As Vendor = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Vendor, ObjectID), Vendor)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.VisualReport
					Dim oObj As VisualReport = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.VisualReport, ObjectID), VisualReport)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepFieldUpdate
					Dim oObj As RouteStepFieldUpdate = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepFieldUpdate, ObjectID), RouteStepFieldUpdate)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Widget
					Dim oObj As Widget = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Widget, ObjectID), Widget)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Word
					Dim oObj As Word = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Word, ObjectID), Word)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ScheduledJob
					Dim oObj As ScheduledJob = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ScheduledJob, ObjectID), ScheduledJob)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ScheduledJobExec
					Dim oObj As ScheduledJobExec = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ScheduledJobExec, ObjectID), ScheduledJobExec)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Template
					Dim oObj As Template = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Template, ObjectID), Template)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormToken
					Dim oObj As FormToken = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormToken, ObjectID), FormToken)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SecurityHeader
					Dim oObj As SecurityHeader = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SecurityHeader, ObjectID), SecurityHeader)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SearchPortalField
					Dim oObj As SearchPortalField = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SearchPortalField, ObjectID), SearchPortalField)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SearchPortalAccessCode
					Dim oObj As SearchPortalAccessCode = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SearchPortalAccessCode, ObjectID), SearchPortalAccessCode)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Integration
					' These three types are written with their full JalneVan.Integration
					' namespace, unlike the other branches, which use short class names.
					Dim oObj As JalneVan.Integration.Integration = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Integration, ObjectID), JalneVan.Integration.Integration)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.IntegrationResource
					Dim oObj As JalneVan.Integration.IntegrationResource = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.IntegrationResource, ObjectID), JalneVan.Integration.IntegrationResource)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.IntegrationParam
					Dim oObj As JalneVan.Integration.IntegrationParam = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.IntegrationParam, ObjectID), JalneVan.Integration.IntegrationParam)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Policy
					Dim oObj As Policy = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Policy, ObjectID), Policy)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.PolicyRule
					Dim oObj As PolicyRule = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.PolicyRule, ObjectID), PolicyRule)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructure
					Dim oObj As FormsReportStructure = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructure, ObjectID), FormsReportStructure)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructureItem
					Dim oObj As FormsReportStructureItem = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructureItem, ObjectID), FormsReportStructureItem)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructureConfig
					Dim oObj As FormsReportStructureConfig = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructureConfig, ObjectID), FormsReportStructureConfig)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				' The branches from here to the end of the Select follow the same load, cast and
				' delete steps as the ones above. Only the type code and the class change.
				Case JalneVan.FBEnumerations.ObjectType.FBSamlConfiguration
					Dim oObj As FBSamlConfiguration = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FBSamlConfiguration, ObjectID), FBSamlConfiguration)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.DevKeyMonitoring
					Dim oObj As DevKeyMonitoring = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DevKeyMonitoring, ObjectID), DevKeyMonitoring)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.SubDivider
					Dim oObj As SubDivider = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SubDivider, ObjectID), SubDivider)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.ExternalDocument
					Dim oObj As ExternalDocument = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExternalDocument, ObjectID), ExternalDocument)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationship
					Dim oObj As FileCopyRelationship = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationship, ObjectID), FileCopyRelationship)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMatch
					Dim oObj As FileCopyRelationshipMatch = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMatch, ObjectID), FileCopyRelationshipMatch)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMapping
					Dim oObj As FileCopyRelationshipMapping = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMapping, ObjectID), FileCopyRelationshipMapping)
					bResults = FBBusiness.DeleteObjectItem(oObj)

			End Select

			' Holds the DeleteObjectItem result from the branch that ran, or the initial False
			' when no branch matched.
			Return bResults
		End Function

#End Region


		''' <summary>
		''' Returns a file path for the document in Obj, or String.Empty when the data object is not
		''' local or a before-event handler cancels. Obj is cast to Document up front, so an object
		''' of any other class makes CType throw before any connection is opened. When a handler
		''' marks the event Handled, the method returns doc.PhysicalLocation as it stands after the
		''' handlers ran. Otherwise the path comes from the data object.
		''' </summary>
		Public Function WebService_GetRemoteDocument(ByVal ObjectType As Integer, ByRef Obj As Object, ByRef Biz As BaseBusiness) As String
			Dim sFile As String = String.Empty
			Dim sDirectory As String = String.Empty
			Dim doc As Document = CType(Obj, Document)
			' Is True only when this call opened the connection. A connection that was already
			' open therefore stays open for whoever opened it.
			Dim bDataLocal As Boolean = False

			' The whole lookup is guarded by Local, so for a non-local data object no event is
			' raised and String.Empty comes back.
			If (m_DataObject.Local) Then
				If (Not m_DataObject.IsOpen) Then

					' OpenConnection's return value decides whether the Finally block closes the
					' connection again. If it returns False, the lookup still runs but nothing is
					' closed afterwards.
					bDataLocal = m_DataObject.OpenConnection()

				End If

				Try
					' Handlers receive this event object. They can set Cancel to skip the lookup
					' or Handled to take over the path, and both flags are read after RaiseEvent
					' returns.
					Dim evt As New DataOpEventArgs
					evt.IsLocal = m_DataObject.Local
					evt.Cancel = False
					evt.Message = String.Empty
					' Biz and Obj are passed to handlers as they came in. Any exception a handler
					' throws is caught below and wrapped like a data error.
					RaiseEvent FBEvent_Before_Get_Data_URI(Biz, Obj, evt)
					' A cancelled event leaves sFile as String.Empty, and that empty string is
					' what the caller gets back.
					If (Not evt.Cancel) Then
						If (Not evt.Handled) Then

							' The data object builds the file name from the document, and
							' sDirectory is passed along with it. The check below reads sDirectory
							' again after this call returns.
							sFile = m_DataObject.GetDocumentFileName(doc, sDirectory)
							' Falls back to the sDirectory value only when no file exists at the
							' built path and sDirectory is not empty. If the file exists, or
							' sDirectory is empty, the built path is kept even when nothing is on
							' disk.
							If (Not System.IO.File.Exists(sFile) AndAlso Not String.IsNullOrEmpty(sDirectory)) Then
								sFile = sDirectory
							End If
						Else
							' With Handled set, the data object is not asked for a file name at
							' all. The document's own PhysicalLocation is used unchanged.
							sFile = doc.PhysicalLocation
						End If
					End If

				Catch ex As Exception
					' Every exception from the event, the lookup or the file check is rethrown as
					' an FBException with the Data_Commit_Error code and the original exception
					' inside. The Finally block still runs first.
					Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
				Finally
					' Closing depends on bDataLocal, so a connection opened by this method is
					' closed on success, on cancel and on error alike.
					If bDataLocal Then
						m_DataObject.CloseConnection()
					End If
				End Try

			End If

			' Non-local data, a cancelled event and a lookup that returned nothing all end here
			' with whatever sFile holds, possibly String.Empty.
			Return sFile
		End Function

		''' <summary>
		''' Calls WireCollection on each listed collection, then adds one extra ItemAdded handler to
		''' ExtendedProperties. Every collection must already exist when this runs, because
		''' AddHandler on a Nothing reference throws. Each call adds another copy of the handler.
		''' Items_ItemAdded always writes the same values, so repeated wiring runs it more than once
		''' with the same result. Derived classes can override this to change which collections are
		''' wired.
		''' </summary>
		Protected Overridable Sub WireCollections()
			WireCollection(AutomationProcesses)
			WireCollection(Dashboards)
			WireCollection(DevKeys)
			WireCollection(DocLocations)
			WireCollection(Groups)
			WireCollection(Monitors)
			WireCollection(Plugins)
			WireCollection(Projects)
			WireCollection(Reports)
			WireCollection(Scopes)
			WireCollection(Settings)
			WireCollection(Servers)
			WireCollection(ServerGroups)
			WireCollection(Stamps)
			WireCollection(Users)
			WireCollection(Vendors)
			WireCollection(Widgets)
			WireCollection(FileRelations)
			WireCollection(ScheduledJobs)
			WireCollection(ExtendedProperties)
			WireCollection(Integrations)
			' Only ExtendedProperties gets this extra handler, so only items added to that
			' collection receive the fixed owner values below.
			AddHandler ExtendedProperties.ItemAdded, AddressOf Items_ItemAdded

		End Sub

		''' <summary>
		''' Sets OwnerID to 0 and OwnerType to 1 on every ExtendedProperty added through the wired
		''' collection. An object of any other class passes through untouched. Cancel is never set,
		''' so this handler never blocks an add. Because it runs on every add, values a caller set
		''' on OwnerID or OwnerType before adding are overwritten.
		''' </summary>
		Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
			Dim oExt As ExtendedProperty

			' The type test keeps the cast below from throwing when the collection raises the
			' event for an object that is not an ExtendedProperty.
			If TypeOf (NewObject) Is ExtendedProperty Then
				oExt = CType(NewObject, ExtendedProperty)
				oExt.OwnerID = 0
				oExt.OwnerType = 1
			End If

		End Sub

		''' <summary>
		''' Passes Obj, ByteOffset and ByteCount unchanged to the four-argument GetObjectData, with
		''' False fixed as the last argument. Derived classes can override this three-argument form
		''' without changing how the four-argument one is called directly.
		''' </summary>
		Public Overridable Function GetObjectData(ByVal Obj As Object, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Byte()
			Return GetObjectData(Obj, ByteOffset, ByteCount, False)

		End Function
	End Class

End Namespace
