' Declares the events that BaseBusiness exposes to subscribers, most of them as Before/After pairs
' around one operation: saving or deleting an object, syncing a collection, getting a dataset,
' saving or getting data, loading a license, and logging in. Each event has its own handler
' delegate type. Subscribers attach with AddHandler or Handles.
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports JalneVan.Core.Data
Imports JalneVan.Core.Extensions
Imports log4net

Namespace Business
Partial Public MustInherit Class BaseBusiness : Implements IDisposable, ILog
	Public Event FBEvent_Before_Save_Object As FBEvent_Before_Save_ObjectEventHandler
	Public Event FBEvent_After_Save_Object As FBEvent_After_Save_ObjectEventHandler
	Public Event FBEvent_Before_Sync_Collection As FBEvent_Before_Sync_CollectionEventHandler
	Public Event FBEvent_After_Sync_Collection As FBEvent_After_Sync_CollectionEventHandler
	Public Event FBEvent_Before_Delete_Object As FBEvent_Before_Delete_ObjectEventHandler
	Public Event FBEvent_After_Delete_Object As FBEvent_After_Delete_ObjectEventHandler
	Public Event FBEvent_Before_GetDataSet_Object As FBEvent_Before_GetDataSet_ObjectEventHandler
	Public Event FBEvent_After_GetDataSet_Object As FBEvent_After_GetDataSet_ObjectEventHandler
	Public Event FBEvent_Before_Save_Data As FBEvent_Before_Save_DataEventHandler
	Public Event FBEvent_After_Save_Data As FBEvent_After_Save_DataEventHandler
	Public Event FBEvent_Before_Get_Data As FBEvent_Before_Get_DataEventHandler
	Public Event FBEvent_After_Get_Data As FBEvent_After_Get_DataEventHandler
	''' <summary>
	''' URI-based data retrieval has only a Before event, with no matching After event.
	''' </summary>
	Public Event FBEvent_Before_Get_Data_URI As FBEvent_Before_Get_Data_URIEventHandler
	''' <summary>
	''' The password change and license check events stand alone, with no Before/After counterpart.
	''' </summary>
	Public Event FBEvent_Password_Change As FBEvent_Password_ChangeEventHandler
	Public Event FBEvent_After_LicenseCheck As FBEvent_After_LicenseCheckEventHandler

	''' <summary>
	''' Friend scope limits the license-loading events to code in the same assembly, unlike the
	''' public events.
	''' </summary>
	Friend Event FBEvent_Before_LoadLicense As FBEvent_Before_LoadLicenseEventHandler
	Friend Event FBEvent_After_LoadLicense As FBEvent_After_LoadLicenseEventHandler

	Public Event FBEvent_Before_Login As FBEvent_Before_LoginEventHandler
	Public Event FBEvent_After_Login As FBEvent_After_LoginEventHandler
End Class
End Namespace
