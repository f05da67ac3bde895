Imports System.IO
Imports JalneVan.EventArgs

Namespace Business

	Partial Public MustInherit Class BaseBusiness
		Implements System.IDisposable
		Implements ILog


#Region "Collection"
#End Region


#Region "WebServices"

		''' <summary>
		''' Deletes one stored item chosen by a numeric type code from the web service. Each case
		''' fetches the item by ObjectID, casts it to its class and returns the result of
		''' FBBusiness.DeleteObjectItem. FBBusiness is passed ByRef, but this method only reads it.
		''' </summary>
		Public Function WebService_DeleteObjectItem(ByVal ObjectType As Integer, ByVal ObjectID As Long, ByRef FBBusiness As BaseBusiness) As Boolean
			Dim bResults As Boolean = False

			' ObjectType is an Integer compared against the enum values. There is no Case Else, so
			' a code that matches no case deletes nothing and returns False without raising an
			' error.
			Select Case ObjectType

				' Every case follows the same pattern: fetch by ObjectID, CType to the class
				' matching the code, then delete. CType throws InvalidCastException if the fetched
				' object is of another class. A Nothing result passes the cast and is handed to
				' DeleteObjectItem as Nothing. A new type code needs its own case, with the enum
				' value and the cast class matching.
				Case JalneVan.FBEnumerations.ObjectType.Annotation
					Dim oObj As JalneVan.Annotation.Annotation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Annotation, ObjectID), JalneVan.Annotation.Annotation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Archive
					Dim oObj As JalneVan.Archive.Archive = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Archive, ObjectID), JalneVan.Archive.Archive)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Audit
					Dim oObj As JalneVan.Audit.Audit = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Audit, ObjectID), JalneVan.Audit.Audit)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.AutomationEvent
					Dim oObj As JalneVan.Automation.AutomationEvent = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.AutomationEvent, ObjectID), JalneVan.Automation.AutomationEvent)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Batch
					Dim oObj As JalneVan.Batch.Batch = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Batch, ObjectID), JalneVan.Batch.Batch)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Box
					Dim oObj As JalneVan.Box.Box = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Box, ObjectID), JalneVan.Box.Box)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.CAR
					Dim oObj As JalneVan.CAR.CAR = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.CAR, ObjectID), JalneVan.CAR.CAR)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ChecklistItem
					Dim oObj As JalneVan.CheckList.ChecklistItem = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ChecklistItem, ObjectID), JalneVan.CheckList.ChecklistItem)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Checkout
					Dim oObj As JalneVan.Checkout.Checkout = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Checkout, ObjectID), JalneVan.Checkout.Checkout)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Dashboard
					Dim oObj As JalneVan.Dashboard.Dashboard = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Dashboard, ObjectID), JalneVan.Dashboard.Dashboard)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Divider
					Dim oObj As JalneVan.Divider.Divider = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Divider, ObjectID), JalneVan.Divider.Divider)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocLocation
					Dim oObj As JalneVan.DocLocation.DocLocation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocLocation, ObjectID), JalneVan.DocLocation.DocLocation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Document
					' Unlike every other case, the Document lookup goes through FBBusiness rather
					' than this instance, so both the fetch and the delete use the same business
					' object. In every other case the item is fetched by this instance and only
					' deleted by FBBusiness.
					Dim oObj As JalneVan.Document.Document = CType(FBBusiness.GetObjectItem(JalneVan.FBEnumerations.ObjectType.Document, ObjectID), JalneVan.Document.Document)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentComment
					Dim oObj As JalneVan.DocumentComment.DocumentComment = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentComment, ObjectID), JalneVan.DocumentComment.DocumentComment)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentRel
					Dim oObj As JalneVan.DocumentRel.DocumentRel = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentRel, ObjectID), JalneVan.DocumentRel.DocumentRel)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentSec
					Dim oObj As JalneVan.DocumentSec.DocumentSec = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentSec, ObjectID), JalneVan.DocumentSec.DocumentSec)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.DocumentSig
					Dim oObj As JalneVan.DocumentSig.DocumentSig = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DocumentSig, ObjectID), JalneVan.DocumentSig.DocumentSig)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Eform
					Dim oObj As JalneVan.Eform.Eform = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Eform, ObjectID), JalneVan.Eform.Eform)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformData
					Dim oObj As JalneVan.EformData.EformData = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformData, ObjectID), JalneVan.EformData.EformData)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformProcess
					Dim oObj As JalneVan.EformProcess.EformProcess = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformProcess, ObjectID), JalneVan.EformProcess.EformProcess)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.EformProcessStep
					Dim oObj As JalneVan.EformProcessStep.EformProcessStep = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.EformProcessStep, ObjectID), JalneVan.EformProcessStep.EformProcessStep)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ExtendedProperty
					Dim oObj As JalneVan.ExtendedProperty.ExtendedProperty = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExtendedProperty, ObjectID), JalneVan.ExtendedProperty.ExtendedProperty)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ExtraData
					Dim oObj As JalneVan.ExtraData.ExtraData = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExtraData, ObjectID), JalneVan.ExtraData.ExtraData)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Field
					Dim oObj As JalneVan.Field.Field = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Field, ObjectID), JalneVan.Field.Field)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FBRegexPattern
					Dim oObj As JalneVan.BaseClasses.FBRegexPattern = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FBRegexPattern, ObjectID), JalneVan.BaseClasses.FBRegexPattern)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FieldSecurity
					Dim oObj As JalneVan.FieldSecurity.FieldSecurity = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FieldSecurity, ObjectID), JalneVan.FieldSecurity.FieldSecurity)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.File
					Dim oObj As JalneVan.File.File = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.File, ObjectID), JalneVan.File.File)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileComment
					Dim oObj As JalneVan.FileComment.FileComment = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileComment, ObjectID), JalneVan.FileComment.FileComment)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileRelation
					Dim oObj As JalneVan.FileRelation.FileRelation = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileRelation, ObjectID), JalneVan.FileRelation.FileRelation)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileSecurity
					Dim oObj As JalneVan.FileSecurity.FileSecurity = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileSecurity, ObjectID), JalneVan.FileSecurity.FileSecurity)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.CheckListDef
					Dim oObj As JalneVan.CheckList.ChecklistDef = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.CheckListDef, ObjectID), JalneVan.CheckList.ChecklistDef)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FileLabel
					Dim oObj As JalneVan.FileLabel.FileLabel = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileLabel, ObjectID), JalneVan.FileLabel.FileLabel)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Group
					Dim oObj As JalneVan.Group.Group = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Group, ObjectID), JalneVan.Group.Group)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Label
					Dim oObj As JalneVan.Label.Label = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Label, ObjectID), JalneVan.Label.Label)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Monitor
					Dim oObj As JalneVan.Monitor.Monitor = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Monitor, ObjectID), JalneVan.Monitor.Monitor)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Overlay
					Dim oObj As JalneVan.Overlay.Overlay = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Overlay, ObjectID), JalneVan.Overlay.Overlay)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Page
					Dim oObj As JalneVan.Page.Page = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Page, ObjectID), JalneVan.Page.Page)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Plugin
					Dim oObj As JalneVan.Plugin.Plugin = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Plugin, ObjectID), JalneVan.Plugin.Plugin)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ProcessRouteRevision
					Dim oObj As JalneVan.ProcessRouteRevision.ProcessRouteRevision = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ProcessRouteRevision, ObjectID), JalneVan.ProcessRouteRevision.ProcessRouteRevision)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Project
					Dim oObj As JalneVan.Project.Project = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Project, ObjectID), JalneVan.Project.Project)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Record
					Dim oObj As JalneVan.Record.Record = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Record, ObjectID), JalneVan.Record.Record)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RecordNotification
					Dim oObj As JalneVan.RecordNotification.RecordNotification = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RecordNotification, ObjectID), JalneVan.RecordNotification.RecordNotification)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Reason
					Dim oObj As JalneVan.Reason.Reason = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Reason, ObjectID), JalneVan.Reason.Reason)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Report
					Dim oObj As JalneVan.Report.Report = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Report, ObjectID), JalneVan.Report.Report)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ReportParm
					Dim oObj As JalneVan.ReportParm.ReportParm = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ReportParm, ObjectID), JalneVan.ReportParm.ReportParm)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ReportSort
					Dim oObj As JalneVan.ReportSort.ReportSort = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ReportSort, ObjectID), JalneVan.ReportSort.ReportSort)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Request
					Dim oObj As JalneVan.Request.Request = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Request, ObjectID), JalneVan.Request.Request)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Route
					Dim oObj As JalneVan.Route.Route = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Route, ObjectID), JalneVan.Route.Route)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStep
					Dim oObj As JalneVan.RouteStep.RouteStep = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStep, ObjectID), JalneVan.RouteStep.RouteStep)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepChecklist
					Dim oObj As JalneVan.RouteStepChecklist.RouteStepChecklist = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepChecklist, ObjectID), JalneVan.RouteStepChecklist.RouteStepChecklist)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepTask
					Dim oObj As JalneVan.RouteStepTask.RouteStepTask = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepTask, ObjectID), JalneVan.RouteStepTask.RouteStepTask)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Scope
					Dim oObj As JalneVan.Scope.Scope = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Scope, ObjectID), JalneVan.Scope.Scope)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Separator
					Dim oObj As JalneVan.Separator.Separator = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Separator, ObjectID), JalneVan.Separator.Separator)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Server
					Dim oObj As JalneVan.Server.Server = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Server, ObjectID), JalneVan.Server.Server)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ServerGroup
					Dim oObj As JalneVan.ServerGroup.ServerGroup = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ServerGroup, ObjectID), JalneVan.ServerGroup.ServerGroup)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Stamp
					Dim oObj As JalneVan.Stamp.Stamp = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Stamp, ObjectID), JalneVan.Stamp.Stamp)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.User
					Dim oObj As JalneVan.User.User = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.User, ObjectID), JalneVan.User.User)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.UserGridSetting
					Dim oObj As JalneVan.UserGridSetting.UserGridSetting = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.UserGridSetting, ObjectID), JalneVan.UserGridSetting.UserGridSetting)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.UserSetting
					Dim oObj As JalneVan.UserSetting.UserSetting = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.UserSetting, ObjectID), JalneVan.UserSetting.UserSetting)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Vendor
					Dim oObj As JalneVan.Vendor.Vendor = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Vendor, ObjectID), JalneVan.Vendor.Vendor)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.VisualReport
					Dim oObj As JalneVan.VisualReport.VisualReport = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.VisualReport, ObjectID), JalneVan.VisualReport.VisualReport)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.RouteStepFieldUpdate
					Dim oObj As JalneVan.RouteStepFieldUpdate.RouteStepFieldUpdate = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.RouteStepFieldUpdate, ObjectID), JalneVan.RouteStepFieldUpdate.RouteStepFieldUpdate)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Widget
					Dim oObj As JalneVan.Widget.Widget = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Widget, ObjectID), JalneVan.Widget.Widget)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Word
					Dim oObj As JalneVan.Word.Word = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Word, ObjectID), JalneVan.Word.Word)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ScheduledJob
					Dim oObj As JalneVan.ScheduledJob.ScheduledJob = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ScheduledJob, ObjectID), JalneVan.ScheduledJob.ScheduledJob)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.ScheduledJobExec
					Dim oObj As JalneVan.ScheduledJobExec.ScheduledJobExec = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ScheduledJobExec, ObjectID), JalneVan.ScheduledJobExec.ScheduledJobExec)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Template
					Dim oObj As JalneVan.Template.Template = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Template, ObjectID), JalneVan.Template.Template)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormToken
					Dim oObj As JalneVan.FormToken.FormToken = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormToken, ObjectID), JalneVan.FormToken.FormToken)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SecurityHeader
					Dim oObj As JalneVan.SecurityHeader.SecurityHeader = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SecurityHeader, ObjectID), JalneVan.SecurityHeader.SecurityHeader)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SearchPortalField
					Dim oObj As JalneVan.SearchPortalField.SearchPortalField = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SearchPortalField, ObjectID), JalneVan.SearchPortalField.SearchPortalField)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.SearchPortalAccessCode
					Dim oObj As JalneVan.SearchPortalAccessCode.SearchPortalAccessCode = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SearchPortalAccessCode, ObjectID), JalneVan.SearchPortalAccessCode.SearchPortalAccessCode)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Integration
					Dim oObj As JalneVan.Integration.Integration = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Integration, ObjectID), JalneVan.Integration.Integration)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.IntegrationResource
					Dim oObj As JalneVan.Integration.IntegrationResource = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.IntegrationResource, ObjectID), JalneVan.Integration.IntegrationResource)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.IntegrationParam
					Dim oObj As JalneVan.Integration.IntegrationParam = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.IntegrationParam, ObjectID), JalneVan.Integration.IntegrationParam)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.Policy
					Dim oObj As JalneVan.Policy.Policy = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.Policy, ObjectID), JalneVan.Policy.Policy)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.PolicyRule
					Dim oObj As JalneVan.Policy.PolicyRule = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.PolicyRule, ObjectID), JalneVan.Policy.PolicyRule)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructure
					Dim oObj As JalneVan.FormsReportStructure.FormsReportStructure = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructure, ObjectID), JalneVan.FormsReportStructure.FormsReportStructure)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructureItem
					Dim oObj As JalneVan.FormsReportStructureItem.FormsReportStructureItem = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructureItem, ObjectID), JalneVan.FormsReportStructureItem.FormsReportStructureItem)
					bResults = FBBusiness.DeleteObjectItem(oObj)

				Case JalneVan.FBEnumerations.ObjectType.FormsReportStructureConfig
					Dim oObj As JalneVan.FormsReportStructureConfig.FormsReportStructureConfig = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FormsReportStructureConfig, ObjectID), JalneVan.FormsReportStructureConfig.FormsReportStructureConfig)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FBSamlConfiguration
					Dim oObj As JalneVan.Saml.FBSamlConfiguration = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FBSamlConfiguration, ObjectID), JalneVan.Saml.FBSamlConfiguration)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.DevKeyMonitoring
					Dim oObj As JalneVan.DevKeyMonitoring.DevKeyMonitoring = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.DevKeyMonitoring, ObjectID), JalneVan.DevKeyMonitoring.DevKeyMonitoring)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.SubDivider
					Dim oObj As JalneVan.SubDivider.SubDivider = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.SubDivider, ObjectID), JalneVan.SubDivider.SubDivider)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.ExternalDocument
					Dim oObj As JalneVan.ExternalDocument.ExternalDocument = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.ExternalDocument, ObjectID), JalneVan.ExternalDocument.ExternalDocument)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationship
					Dim oObj As JalneVan.FileCopyRelationship.FileCopyRelationship = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationship, ObjectID), JalneVan.FileCopyRelationship.FileCopyRelationship)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMatch
					Dim oObj As JalneVan.FileCopyRelationshipMatch.FileCopyRelationshipMatch = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMatch, ObjectID), JalneVan.FileCopyRelationshipMatch.FileCopyRelationshipMatch)
					bResults = FBBusiness.DeleteObjectItem(oObj)
				Case JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMapping
					Dim oObj As JalneVan.FileCopyRelationshipMapping.FileCopyRelationshipMapping = CType(GetObjectItem(JalneVan.FBEnumerations.ObjectType.FileCopyRelationshipMapping, ObjectID), JalneVan.FileCopyRelationshipMapping.FileCopyRelationshipMapping)
					bResults = FBBusiness.DeleteObjectItem(oObj)

			End Select

			' bResults stays False unless a case ran and DeleteObjectItem returned True.
			Return bResults
		End Function

#End Region


		''' <summary>
		''' Returns the local file path of the document in Obj. The result is an empty string when
		''' the data object is not local or a listener cancels. Obj must hold a Document, because
		''' the cast runs before any check; anything else throws InvalidCastException outside the
		''' wrapping Try. Biz, not this instance, is passed as the event sender.
		''' </summary>
		Public Function WebService_GetRemoteDocument(ByVal ObjectType As Integer, ByRef Obj As Object, ByRef Biz As BaseBusiness) As String
			Dim sFile As String = String.Empty
			Dim sDirectory As String = String.Empty
			Dim doc As JalneVan.Document.Document = CType(Obj, JalneVan.Document.Document)
			Dim bDataLocal As Boolean = False

			' Only a local data object is asked for a path. For a remote one, nothing is opened,
			' no event is raised and the empty string is returned.
			If (m_DataObject.Local) Then
				If (Not m_DataObject.IsOpen) Then

					' bDataLocal records whether this call opened the connection, so the Finally
					' block closes only a connection opened here and leaves open one the caller
					' already had. If OpenConnection returns False, the connection is not closed
					' afterwards. An exception from OpenConnection is raised before the Try, so it
					' is not wrapped in FBException.
					bDataLocal = m_DataObject.OpenConnection()

				End If

				Try
					Dim evt As New DataOpEventArgs
					evt.IsLocal = m_DataObject.Local
					evt.Cancel = False
					evt.Message = String.Empty
					' Listeners see the document before the lookup. Setting Cancel makes the
					' method return an empty string. Setting Handled skips the data object's
					' lookup, and the result is whatever doc.PhysicalLocation holds after the
					' listeners run.
					RaiseEvent FBEvent_Before_Get_Data_URI(Biz, Obj, evt)
					If (Not evt.Cancel) Then
						If (Not evt.Handled) Then

							' sDirectory starts empty, so the fallback below applies only when
							' GetDocumentFileName fills it in.
							sFile = m_DataObject.GetDocumentFileName(doc, sDirectory)
							' When no file exists at the computed path and a directory was
							' supplied, the directory is returned instead. If the directory is
							' empty, the path is returned even though no file exists there, so
							' callers can't assume the result exists.
							If (Not System.IO.File.Exists(sFile) AndAlso Not String.IsNullOrEmpty(sDirectory)) Then
								sFile = sDirectory
							End If
						Else
							sFile = doc.PhysicalLocation
						End If
					End If

				Catch ex As Exception
					' Any exception raised by a listener or by the lookup is rethrown as
					' FBException with the Data_Commit_Error code and ex passed along. Callers
					' therefore see FBException rather than the original exception type.
					Throw New FBException(FBEnumerations.ErrorCodes.Data_Commit_Error, ex, Me)
				Finally
					If bDataLocal Then
						m_DataObject.CloseConnection()
					End If
				End Try

			End If

			Return sFile
		End Function

		''' <summary>
		''' Every collection field declared in the Collection region is wired here, plus
		''' ExtendedProperties. A new collection field needs a line here too. Overrides must call
		''' the base method, or none of these collections are wired.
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
			' Only ExtendedProperties gets the ItemAdded handler, and it must not be Nothing here.
			' AddHandler stacks, so each extra call to WireCollections makes Items_ItemAdded run
			' once more for every added item. The handler only assigns fixed values, so repeated
			' runs give the same result.
			AddHandler ExtendedProperties.ItemAdded, AddressOf Items_ItemAdded

		End Sub

		''' <summary>
		''' Gives each extended property added to ExtendedProperties the default owner, OwnerID 0
		''' and OwnerType 1. This overwrites whatever owner values it carried when it was added.
		''' Other object types pass through untouched. Cancel is never set, so this handler never
		''' refuses an addition.
		''' </summary>
		Private Sub Items_ItemAdded(ByVal NewObject As Core.Models.Base, ByRef Cancel As Boolean)
			Dim oExt As ExtendedProperty.ExtendedProperty

			If TypeOf (NewObject) Is ExtendedProperty.ExtendedProperty Then
				oExt = CType(NewObject, ExtendedProperty.ExtendedProperty)
				oExt.OwnerID = 0
				oExt.OwnerType = 1
			End If

		End Sub

		''' <summary>
		''' Shorthand for the four-argument overload with False as the last argument. Overriding
		''' this overload does not change calls made directly to the four-argument one.
		''' </summary>
		Public Overridable Function GetObjectData(ByVal Obj As Object, ByVal ByteOffset As Long, ByVal ByteCount As Long) As Byte()
			Return GetObjectData(Obj, ByteOffset, ByteCount, False)

		End Function
	End Class

End Namespace
