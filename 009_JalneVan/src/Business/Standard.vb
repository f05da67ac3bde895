' Declares the delegate signatures for the events the business layer raises, and a concrete
' business class built on that base. The delegates mostly come in Before/After pairs around
' getting, saving, deleting and syncing objects, around login, reports, cache-table access and
' workflow steps. Each handler receives the business instance or a specialised event-args object.
' A few delegates take their data ByRef, so a handler can swap out the value the raising code
' continues with. Standard adds no behaviour of its own. Its constructors only wire collections,
' optionally store a data object, and apply license defaults in a fixed order.
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports JalneVan.Actions
Imports JalneVan.Data
Imports System.Windows.Forms
Imports System.Collections
Imports ProjectLink
Imports System.Data.SqlClient
Imports JalneVan.Filter
Imports CyreRa
Imports Microsoft.Exchange.WebServices.Data
Imports System.Web
Imports HelloSign
Imports JalneVan.Commands
Imports System.Text.RegularExpressions
Imports CyreRa.Query
Imports Newtonsoft.Json
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.Dynamic
Imports System.Web.Script.Serialization
Imports System.Data.OleDb
Imports System.Data
Imports Aspose.Email

Imports Aspose
Imports Aspose.Email.Exchange.WebServices
Imports Aspose.Email.Exchange


Namespace Business
Partial Public MustInherit Class BaseBusiness
    Implements IDisposable, ILog

    ''' <summary>
    ''' Most signatures pair the raising BaseBusiness with an FBEventArgs object, so a handler can
    ''' reach both the business context and the operation details from one call.
    ''' </summary>
    Public Delegate Sub FBEvent_After_Doc_RevisionEventHandler(ByVal Business As BaseBusiness, ByVal Doc As Document, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    ''' <summary>
    ''' Obj is ByRef, so a handler may replace the DataSet outright and the raising code continues
    ''' with the handler's DataSet rather than the original.
    ''' </summary>
    Public Delegate Sub FBEvent_After_GetDataSet_ObjectEventHandler(ByVal Business As BaseBusiness, ByRef Obj As System.Data.DataSet, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    ''' <summary>
    ''' DS is ByRef, like Obj above, so a handler can substitute the grouped DataSet built for the
    ''' applied groups.
    ''' </summary>
    Public Delegate Sub FBEvent_After_Get_AppliedGroupDataEventHandler(ByVal Business As BaseBusiness, ByVal Groups As GroupCollection, ByRef DS As System.Data.DataSet)
    Public Delegate Sub FBEvent_After_Get_CollectionEventHandler(ByVal Business As BaseBusiness, ByVal Coll As BaseCollection, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_After_Get_DataEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.DataOpEventArgs)
    ''' <summary>
    ''' Unlike most signatures here, this one carries no business instance, only the object type,
    ''' the counted amount and the allowed amount.
    ''' </summary>
    Public Delegate Sub FBEvent_After_LicenseCheckEventHandler(ByVal ObjectType As FBEnumerations.ObjectType, ByVal Count As Long, ByVal AllowedAmount As Long)
    ''' <summary>
    ''' Declared Friend, so only code in the same assembly can declare handlers of this type; the
    ''' matching Before delegate below is Friend as well.
    ''' </summary>
    Friend Delegate Sub FBEvent_After_LoadLicenseEventHandler(ByVal Business As BaseBusiness)
    Public Delegate Sub FBEvent_After_LoginEventHandler(ByVal Business As BaseBusiness)
    Public Delegate Sub FBEvent_After_RunReportEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.RunReportEventArgs)
    Public Delegate Sub FBEvent_After_Save_DataEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.DataOpEventArgs)
    Public Delegate Sub FBEvent_After_Save_ObjectEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_After_Sync_CollectionEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Object, ByVal Coll As BaseCollection, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_BarcodeEventHandler(ByVal e As JalneVan.FBEventArgs.BarcodeEventArgs)
    ''' <summary>
    ''' The three cache-table delegates receive the FBHashTable_Objects being acted on rather than
    ''' the business, with details in CacheTableEventArgs.
    ''' </summary>
    Public Delegate Sub FBEvent_Before_CacheTable_ClearEventHandler(ByVal CacheObjTable As FBHashTable_Objects, ByVal ObjType As FBEnumerations.ObjectType, ByVal e As JalneVan.FBEventArgs.CacheTableEventArgs)
    Public Delegate Sub FBEvent_Before_CacheTable_GetEventHandler(ByVal CacheObjTable As FBHashTable_Objects, ByVal e As JalneVan.FBEventArgs.CacheTableEventArgs)
    Public Delegate Sub FBEvent_Before_CacheTable_SetEventHandler(ByVal CacheObjTable As FBHashTable_Objects, ByVal ObjectType As FBEnumerations.ObjectType, ByVal e As JalneVan.FBEventArgs.CacheTableEventArgs)
    Public Delegate Sub FBEvent_Before_Delete_ObjectEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_Doc_RevisionEventHandler(ByVal Business As BaseBusiness, ByVal Doc As Document, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_GetDataSet_ObjectEventHandler(ByVal Business As BaseBusiness, ByVal Obj As BaseCollection, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_Get_CollectionEventHandler(ByVal Business As BaseBusiness, ByVal Coll As BaseCollection, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_Get_DataEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.DataOpEventArgs)
    Public Delegate Sub FBEvent_Before_Get_Data_URIEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.DataOpEventArgs)
    Friend Delegate Sub FBEvent_Before_LoadLicenseEventHandler(ByVal Business As BaseBusiness)
    Public Delegate Sub FBEvent_Before_LoginEventHandler(ByVal Business As BaseBusiness)
    Public Delegate Sub FBEvent_Before_RunReportEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.RunReportEventArgs)
    Public Delegate Sub FBEvent_Before_Save_DataEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.DataOpEventArgs)
    Public Delegate Sub FBEvent_Before_Save_ObjectEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Base, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    Public Delegate Sub FBEvent_Before_Sync_CollectionEventHandler(ByVal Business As BaseBusiness, ByVal Obj As Object, ByVal Coll As BaseCollection, ByVal e As JalneVan.FBEventArgs.OpEventArgs)
    ''' <summary>
    ''' A catch-all signature: the integer Code tells handlers which custom event fired, and Obj and
    ''' ReturnObj are untyped.
    ''' </summary>
    Public Delegate Sub FBEvent_CustomEventHandler(ByVal Code As Integer, ByVal Business As BaseBusiness, ByVal Obj As Object, ByVal ReturnObj As Object)
    Public Delegate Sub FBEvent_EMailEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.WorkflowEmailEventArgs)
    Public Delegate Sub FBEvent_LogObjectActivityEventHandler(ByVal e As JalneVan.FBEventArgs.LogActivityEventArgs)
    Public Delegate Sub FBEvent_Password_ChangeEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.PasswordEventArgs)
    Public Delegate Sub FBEvent_Workflow_AdHoc_Route_StartEventHandler(ByVal UserID As Long, ByVal e As JalneVan.FBEventArgs.WorkflowAdHocRouteStartingArgs)
    Public Delegate Sub FBEvent_Workflow_After_StepEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.WorkflowEventArgs)
    Public Delegate Sub FBEvent_Workflow_Before_StepEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.WorkflowEventArgs)
    ''' <summary>
    ''' ReturnResult is ByRef, so a debug handler can override the RoutingRuleResult the workflow
    ''' action goes on with.
    ''' </summary>
    Public Delegate Sub FBEvent_Workflow_DebugEventEventHandler(ByVal Action As Action, ByVal DebugEv As JalneVan.Actions.DebugAction.DebugEventEnum, ByRef ReturnResult As FBEnumerations.RoutingRuleResult)
    Public Delegate Sub FBEvent_Workflow_EMailEventHandler(ByVal Business As BaseBusiness, ByVal e As JalneVan.FBEventArgs.WorkflowEmailEventArgs)
    Public Delegate Sub FBEvent_Workflow_Regular_Route_StartEventHandler(ByVal RouteID As Long, ByVal e As JalneVan.FBEventArgs.WorkflowRegularRouteStartingArgs)
    Public Delegate Sub MergeProgressEventHandler(ByVal Status As String, ByVal ElementName As String, ByVal ElementValue As String)
    ''' <summary>
    ''' Passes the concrete Standard class rather than BaseBusiness, so only a Standard instance can
    ''' be handed to this event.
    ''' </summary>
    Public Delegate Sub MergeStartEventHandler(ByVal EformMerge As EformMerge, ByVal RowNumber As Long, ByVal business As Standard)
    Public Delegate Sub StatusEventHandler(ByVal StatusText As String)

End Class

''' <summary>
''' Concrete business class, marked Serializable, that uses BaseBusiness as is apart from its
''' constructors.
''' </summary>
<Serializable()>
Public Class Standard
    Inherits BaseBusiness

    ''' <summary>
    ''' Wires collections first, then applies license defaults, with no data object assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New

        Call WireCollections()
        Call SetLicenseDefault()

    End Sub

    ''' <summary>
    ''' The data object is stored between the two calls, so WireCollections runs before m_DataObject
    ''' holds the supplied value and SetLicenseDefault runs after it.
    ''' </summary>
    Public Sub New(Dataobject As BaseData)
        Call MyBase.New

        Call WireCollections()
        m_DataObject = Dataobject
        Call SetLicenseDefault()
    End Sub

#Region "Generic Methods and functions"


#End Region

#Region "Event Handling"

#End Region

    ''' <summary>
    ''' Calls only the base wiring, so Standard's collections are wired exactly as BaseBusiness
    ''' wires them.
    ''' </summary>
    Protected Overrides Sub WireCollections()
        Call MyBase.WireCollections()
    End Sub
End Class

End Namespace
