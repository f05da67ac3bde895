' Maps objects to their ObjectType enumeration value, saves pending extended-property changes
' through a data provider, and builds data and business providers from a connection description.
' The AutoData overloads all pass down to the six-argument version. That version either reads the
' connection string (a web URL, a SQL data source, an ODBC file DSN or a folder) or creates a
' provider class by reflection, then sets the encryption settings on the result. AutoBusiness
' wraps a web data provider in a standard business object and logs it on. SyncExtendedProperties
' walks a collection once and removes deleted items only after the whole pass finishes.
Imports System.DirectoryServices
Imports System.Security.AccessControl
Imports JalneVan.My
Imports System.Management
Imports Script64
Imports System.Web
Imports Core.Models.Enums.Extensions
Imports Core.Models.Enums
Imports System.Security

Partial Public Class FBFunctions

#Region "/* GET ObjectType */"

    ''' <summary>
    ''' Get the enumerated type of the FBObject 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetObjectTypeNumber(ByVal Obj As Object) As FBEnumerations.ObjectType

        ' The checks run top to bottom and the first match returns. An object that is an instance
        ' of more than one tested type therefore gets the earliest listed value, so where a new
        ' check is inserted matters. Nothing fails every TypeOf test and falls through to Unknown.
        If TypeOf Obj Is Annotation Then
            Return FBEnumerations.ObjectType.Annotation
        ElseIf TypeOf Obj Is JalneVan.Business.BaseBusiness Then
            Return FBEnumerations.ObjectType.Business
        ElseIf TypeOf Obj Is Project Then
            Return FBEnumerations.ObjectType.Project
        ElseIf TypeOf Obj Is Group Then
            Return FBEnumerations.ObjectType.Group
        ElseIf TypeOf Obj Is User Then
            Return FBEnumerations.ObjectType.User
        ElseIf TypeOf Obj Is File Then
            Return FBEnumerations.ObjectType.File
        ElseIf TypeOf Obj Is Document Then
            Return FBEnumerations.ObjectType.Document
        ElseIf TypeOf Obj Is Archive Then
            Return FBEnumerations.ObjectType.Archive
        ElseIf TypeOf Obj Is Audit Then
            Return FBEnumerations.ObjectType.Audit
        ElseIf TypeOf Obj Is Batch Then
            Return FBEnumerations.ObjectType.Batch
        ElseIf TypeOf Obj Is Box Then
            Return FBEnumerations.ObjectType.Box
        ElseIf TypeOf Obj Is CAR Then
            Return FBEnumerations.ObjectType.CAR
        ElseIf TypeOf Obj Is ChecklistItem Then
            Return FBEnumerations.ObjectType.ChecklistItem
        ElseIf TypeOf Obj Is Checkout Then
            Return FBEnumerations.ObjectType.Checkout
        ElseIf TypeOf Obj Is Divider Then
            Return FBEnumerations.ObjectType.Divider
        ElseIf TypeOf Obj Is DocLocation Then
            Return FBEnumerations.ObjectType.DocLocation
        ElseIf TypeOf Obj Is DocumentComment Then
            Return FBEnumerations.ObjectType.DocumentComment
        ElseIf TypeOf Obj Is DocumentRel Then
            Return FBEnumerations.ObjectType.DocumentRel
        ElseIf TypeOf Obj Is DocumentSec Then
            Return FBEnumerations.ObjectType.DocumentSec
        ElseIf TypeOf Obj Is DocumentSig Then
            Return FBEnumerations.ObjectType.DocumentSig
        ElseIf TypeOf Obj Is Eform Then
            Return FBEnumerations.ObjectType.Eform
        ElseIf TypeOf Obj Is EformData Then
            Return FBEnumerations.ObjectType.EformData
        ElseIf TypeOf Obj Is EformDetail Then
            Return FBEnumerations.ObjectType.EformDetail
        ElseIf TypeOf Obj Is ExtraData Then
            Return FBEnumerations.ObjectType.ExtraData
        ElseIf TypeOf Obj Is Field Then
            Return FBEnumerations.ObjectType.Field
        ElseIf TypeOf Obj Is ChecklistDef Then
            Return FBEnumerations.ObjectType.CheckListDef
        ElseIf TypeOf Obj Is FileLabel Then
            Return FBEnumerations.ObjectType.FileLabel
        ElseIf TypeOf Obj Is ProjectLabel Then
            ' ProjectLabel maps to the plain Label value, and its collection counterpart further
            ' down is LabelCollection.
            Return FBEnumerations.ObjectType.Label
        ElseIf TypeOf Obj Is Monitor Then
            Return FBEnumerations.ObjectType.Monitor
        ElseIf TypeOf Obj Is Overlay Then
            Return FBEnumerations.ObjectType.Overlay
        ElseIf TypeOf Obj Is Page Then
            Return FBEnumerations.ObjectType.Page
        ElseIf TypeOf Obj Is Reason Then
            Return FBEnumerations.ObjectType.Reason
        ElseIf TypeOf Obj Is Report Then
            Return FBEnumerations.ObjectType.Report
        ElseIf TypeOf Obj Is ReportParm Then
            Return FBEnumerations.ObjectType.ReportParm
        ElseIf TypeOf Obj Is Request Then
            Return FBEnumerations.ObjectType.Request
        ElseIf TypeOf Obj Is Route Then
            Return FBEnumerations.ObjectType.Route
        ElseIf TypeOf Obj Is RouteStep Then
            Return FBEnumerations.ObjectType.RouteStep
        ElseIf TypeOf Obj Is RouteStepTask Then
            Return FBEnumerations.ObjectType.RouteStepTask
        ElseIf TypeOf Obj Is RouteStepChecklist Then
            Return FBEnumerations.ObjectType.RouteStepChecklist
        ElseIf TypeOf Obj Is RouteStepFieldUpdate Then
            Return FBEnumerations.ObjectType.RouteStepFieldUpdate
        ElseIf TypeOf Obj Is Separator Then
            Return FBEnumerations.ObjectType.Separator
        ElseIf TypeOf Obj Is Stamp Then
            Return FBEnumerations.ObjectType.Stamp
        ElseIf TypeOf Obj Is RoutedItem Then
            Return FBEnumerations.ObjectType.RoutedItem
        ElseIf TypeOf Obj Is Annotation Then
            Return FBEnumerations.ObjectType.Annotation
        ElseIf TypeOf Obj Is ExtendedProperty Then
            Return FBEnumerations.ObjectType.ExtendedProperty
        ElseIf TypeOf Obj Is Server Then
            Return FBEnumerations.ObjectType.Server
        ElseIf TypeOf Obj Is Setting Then
            Return FBEnumerations.ObjectType.Setting
        ElseIf TypeOf Obj Is Scope Then
            Return FBEnumerations.ObjectType.Scope
            ''2/21/08 - Added types which were missing
        ElseIf TypeOf Obj Is AnnotationCollection Then
            ' Collection types get their own values. A collection object does not match the check
            ' for its element type, so each collection needs its own branch here.
            Return FBEnumerations.ObjectType.AnnotationCollection
        ElseIf TypeOf Obj Is ProjectCollection Then
            Return FBEnumerations.ObjectType.ProjectCollection
        ElseIf TypeOf Obj Is GroupCollection Then
            Return FBEnumerations.ObjectType.GroupCollection
        ElseIf TypeOf Obj Is UserCollection Then
            Return FBEnumerations.ObjectType.UserCollection
        ElseIf TypeOf Obj Is FileCollection Then
            Return FBEnumerations.ObjectType.FileCollection
        ElseIf TypeOf Obj Is DocumentCollection Then
            Return FBEnumerations.ObjectType.DocumentCollection
        ElseIf TypeOf Obj Is ArchiveCollection Then
            Return FBEnumerations.ObjectType.ArchiveCollection
        ElseIf TypeOf Obj Is AuditCollection Then
            Return FBEnumerations.ObjectType.AuditCollection
        ElseIf TypeOf Obj Is BatchCollection Then
            Return FBEnumerations.ObjectType.BatchCollection
        ElseIf TypeOf Obj Is BoxCollection Then
            Return FBEnumerations.ObjectType.BoxCollection
        ElseIf TypeOf Obj Is CARCollection Then
            Return FBEnumerations.ObjectType.CARCollection
        ElseIf TypeOf Obj Is ChecklistItemCollection Then
            Return FBEnumerations.ObjectType.ChecklistItemCollection
        ElseIf TypeOf Obj Is CheckoutCollection Then
            Return FBEnumerations.ObjectType.CheckoutCollection
        ElseIf TypeOf Obj Is DividerCollection Then
            Return FBEnumerations.ObjectType.DividerCollection
        ElseIf TypeOf Obj Is DocLocationCollection Then
            Return FBEnumerations.ObjectType.DocLocationCollection
        ElseIf TypeOf Obj Is DocumentCommentCollection Then
            Return FBEnumerations.ObjectType.DocumentCommentCollection
        ElseIf TypeOf Obj Is DocumentRelCollection Then
            Return FBEnumerations.ObjectType.DocumentRelCollection
        ElseIf TypeOf Obj Is DocumentSecCollection Then
            Return FBEnumerations.ObjectType.DocumentSecCollection
        ElseIf TypeOf Obj Is DocumentSigCollection Then
            Return FBEnumerations.ObjectType.DocumentSigCollection
        ElseIf TypeOf Obj Is EformCollection Then
            Return FBEnumerations.ObjectType.EformCollection
        ElseIf TypeOf Obj Is EformDataCollection Then
            Return FBEnumerations.ObjectType.EformDataCollection
        ElseIf TypeOf Obj Is EformDetailCollection Then
            Return FBEnumerations.ObjectType.EformDetailCollection
        ElseIf TypeOf Obj Is ExtraDataCollection Then
            Return FBEnumerations.ObjectType.ExtraDataCollection
        ElseIf TypeOf Obj Is FieldCollection Then
            Return FBEnumerations.ObjectType.FieldCollection
        ElseIf TypeOf Obj Is ChecklistDefCollection Then
            Return FBEnumerations.ObjectType.ChecklistDefCollection
        ElseIf TypeOf Obj Is FileLabelCollection Then
            Return FBEnumerations.ObjectType.FileLabelCollection
        ElseIf TypeOf Obj Is LabelCollection Then
            Return FBEnumerations.ObjectType.LabelCollection
        ElseIf TypeOf Obj Is MonitorCollection Then
            Return FBEnumerations.ObjectType.MonitorCollection
        ElseIf TypeOf Obj Is OverlayCollection Then
            Return FBEnumerations.ObjectType.OverlayCollection
        ElseIf TypeOf Obj Is PageCollection Then
            Return FBEnumerations.ObjectType.PageCollection
        ElseIf TypeOf Obj Is ReasonCollection Then
            Return FBEnumerations.ObjectType.ReasonCollection
        ElseIf TypeOf Obj Is ReportCollection Then
            Return FBEnumerations.ObjectType.ReportCollection
        ElseIf TypeOf Obj Is ReportParmCollection Then
            Return FBEnumerations.ObjectType.ReportParmCollection
        ElseIf TypeOf Obj Is RequestCollection Then
            Return FBEnumerations.ObjectType.RequestCollection
        ElseIf TypeOf Obj Is RouteCollection Then
            Return FBEnumerations.ObjectType.RouteCollection
        ElseIf TypeOf Obj Is RouteStepCollection Then
            Return FBEnumerations.ObjectType.RouteStepCollection
        ElseIf TypeOf Obj Is RouteStepTaskCollection Then
            Return FBEnumerations.ObjectType.RouteStepTaskCollection
        ElseIf TypeOf Obj Is RouteStepChecklistCollection Then
            Return FBEnumerations.ObjectType.RouteStepChecklistCollection
        ElseIf TypeOf Obj Is RouteStepFieldUpdateCollection Then
            Return FBEnumerations.ObjectType.RouteStepFieldUpdateCollection
        ElseIf TypeOf Obj Is SeparatorCollection Then
            Return FBEnumerations.ObjectType.SeparatorCollection
        ElseIf TypeOf Obj Is StampCollection Then
            Return FBEnumerations.ObjectType.StampCollection
        ElseIf TypeOf Obj Is RoutedItemCollection Then
            Return FBEnumerations.ObjectType.RoutedItemCollection
        ElseIf TypeOf Obj Is ExtendedPropertyCollection Then
            Return FBEnumerations.ObjectType.ExtendedPropertyCollection
        ElseIf TypeOf Obj Is ServerCollection Then
            Return FBEnumerations.ObjectType.ServerCollection
        ElseIf TypeOf Obj Is SettingCollection Then
            Return FBEnumerations.ObjectType.SettingCollection
        ElseIf TypeOf Obj Is Plugin Then
            ' Plugin, route revision, security, vendor and eform process types are each paired
            ' with their collection type, testing the item before the collection.
            Return FBEnumerations.ObjectType.Plugin
        ElseIf TypeOf Obj Is PluginCollection Then
            Return FBEnumerations.ObjectType.PluginCollection
        ElseIf TypeOf Obj Is ProcessRouteRevision Then
            Return FBEnumerations.ObjectType.ProcessRouteRevision
        ElseIf TypeOf Obj Is ProcessRouteRevisionCollection Then
            Return FBEnumerations.ObjectType.ProcessRouteRevisionCollection
        ElseIf TypeOf Obj Is FileSecurity Then
            Return FBEnumerations.ObjectType.FileSecurity
        ElseIf TypeOf Obj Is FileSecurityCollection Then
            Return FBEnumerations.ObjectType.FileSecurityCollection
        ElseIf TypeOf Obj Is FieldSecurity Then
            Return FBEnumerations.ObjectType.FieldSecurity
        ElseIf TypeOf Obj Is FieldSecurityCollection Then
            Return FBEnumerations.ObjectType.FieldSecurityCollection
        ElseIf TypeOf Obj Is Vendor Then
            Return FBEnumerations.ObjectType.Vendor
        ElseIf TypeOf Obj Is VendorCollection Then
            Return FBEnumerations.ObjectType.VendorCollection
        ElseIf TypeOf Obj Is EformProcess Then
            Return FBEnumerations.ObjectType.EformProcess
        ElseIf TypeOf Obj Is EformProcessCollection Then
            Return FBEnumerations.ObjectType.EformProcessCollection
        ElseIf TypeOf Obj Is EformProcessStep Then
            Return FBEnumerations.ObjectType.EformProcessStep
        ElseIf TypeOf Obj Is EformProcessStepCollection Then
            Return FBEnumerations.ObjectType.EformProcessStepCollection
        ElseIf TypeOf Obj Is EformGroup Then
            Return FBEnumerations.ObjectType.EformGroup
        ElseIf TypeOf Obj Is EFormGroupCollection Then
            Return FBEnumerations.ObjectType.EformGroupCollection
        ElseIf TypeOf Obj Is FormCategory Then
            Return FBEnumerations.ObjectType.FormCategory
        ElseIf TypeOf Obj Is FormCategoryCollection Then
            Return FBEnumerations.ObjectType.FormCategoryCollection
        ElseIf TypeOf Obj Is FileSecurity Then
            Return FBEnumerations.ObjectType.FileSecurity
        ElseIf TypeOf Obj Is FileSecurityCollection Then
            Return FBEnumerations.ObjectType.FileSecurityCollection
        ElseIf TypeOf Obj Is ReportSort Then
            Return FBEnumerations.ObjectType.ReportSort
        ElseIf TypeOf Obj Is ReportSortCollection Then
            Return FBEnumerations.ObjectType.ReportSortCollection
        ElseIf TypeOf Obj Is RouteStepFieldUpdate Then
            Return FBEnumerations.ObjectType.RouteStepFieldUpdate
        ElseIf TypeOf Obj Is RouteStepFieldUpdateCollection Then
            Return FBEnumerations.ObjectType.RouteStepFieldUpdateCollection
        ElseIf TypeOf Obj Is Word Then
            Return FBEnumerations.ObjectType.Word
        ElseIf TypeOf Obj Is WordCollection Then
            Return FBEnumerations.ObjectType.WordCollection
        ElseIf TypeOf Obj Is Clipboard Then
            Return FBEnumerations.ObjectType.Clipboard
        ElseIf TypeOf Obj Is ScheduledJobCollection Then
            ' The scheduler types are matched only through their collection classes here.
            Return FBEnumerations.ObjectType.ScheduledJobCollection
            '11/03/2010 - Added 'System.Type' Checks for Scheduler 
        ElseIf TypeOf Obj Is ScheduledJobExecCollection Then
            Return FBEnumerations.ObjectType.ScheduledJobExecCollection
        ElseIf TypeOf Obj Is TemplateCollection Then
            Return FBEnumerations.ObjectType.TemplateCollection
            '11/03/2010 - End
        ElseIf TypeOf Obj Is Widget Then
            Return FBEnumerations.ObjectType.Widget
        ElseIf TypeOf Obj Is WidgetCollection Then
            Return FBEnumerations.ObjectType.WidgetCollection
        ElseIf TypeOf Obj Is RecycleBin Then
            Return FBEnumerations.ObjectType.RecycleBin
        ElseIf TypeOf Obj Is ServerGroup Then
            Return FBEnumerations.ObjectType.ServerGroup
        ElseIf TypeOf Obj Is ServerGroupCollection Then
            Return FBEnumerations.ObjectType.ServerGroupCollection
        ElseIf TypeOf Obj Is AutomationEvent Then
            Return FBEnumerations.ObjectType.AutomationEvent
        ElseIf TypeOf Obj Is AutomationEventCollection Then
            Return FBEnumerations.ObjectType.AutomationEventCollection
        ElseIf TypeOf Obj Is RoutePath Then
            Return FBEnumerations.ObjectType.RoutePath
        ElseIf TypeOf Obj Is RoutePathCollection Then
            Return FBEnumerations.ObjectType.RoutePathCollection
        ElseIf TypeOf Obj Is Template Then
            Return FBEnumerations.ObjectType.Template
        ElseIf TypeOf Obj Is Policy Then
            Return FBEnumerations.ObjectType.Policy
        ElseIf TypeOf Obj Is PolicyCollection Then
            Return FBEnumerations.ObjectType.PolicyCollection
        ElseIf TypeOf Obj Is PolicyRule Then
            Return FBEnumerations.ObjectType.PolicyRule
        ElseIf TypeOf Obj Is PolicyRuleCollection Then
            Return FBEnumerations.ObjectType.PolicyRuleCollection
        ElseIf TypeOf Obj Is Record Then
            Return FBEnumerations.ObjectType.Record
        ElseIf TypeOf Obj Is RecordCollection Then
            Return FBEnumerations.ObjectType.RecordCollection
        ElseIf TypeOf Obj Is FileRelationCollection Then
            ' For FileRelation and VisualReport the collection is tested before the single item,
            ' the reverse of the order used above.
            Return FBEnumerations.ObjectType.FileRelationCollection
        ElseIf TypeOf Obj Is FileRelation Then
            Return FBEnumerations.ObjectType.FileRelation
        ElseIf TypeOf Obj Is VisualReportCollection Then
            Return FBEnumerations.ObjectType.VisualReportCollection
        ElseIf TypeOf Obj Is VisualReport Then
            Return FBEnumerations.ObjectType.VisualReport
        Else
            ' Any type not listed, including Nothing, yields Unknown rather than an exception, so
            ' callers must handle Unknown themselves.
            Return FBEnumerations.ObjectType.Unknown
        End If
    End Function

#End Region

    ''' <summary>
    ''' Returns a new array holding the bytes of x followed by the bytes of y, and leaves both
    ''' inputs unchanged. Passing Nothing for either argument throws when its Length is read.
    ''' </summary>
    Public Shared Function ArrayConcat(x As Byte(), y As Byte()) As Byte()
        ' VB array bounds are upper indexes, so the -1 gives a length of exactly x.Length +
        ' y.Length. For example, 3 bytes and 2 bytes give Byte(4), which has indexes 0 to 4.
        Dim z As Byte() = New Byte(x.Length + y.Length - 1) {}
        x.CopyTo(z, 0)
        ' y starts right after x. With the 3 and 2 byte example, y fills indexes 3 and 4.
        y.CopyTo(z, x.Length)
        Return z
    End Function

    ''' <summary>
    ''' Pushes each pending change in the collection to DataObj according to the item's SyncFlag,
    ''' then clears the flags. It returns True on every path that completes, so a failure is
    ''' reported only by a thrown FBException. Each exception carries an error code specific to
    ''' delete, add or edit and wraps the provider's exception.
    ''' </summary>
    Public Shared Function SyncExtendedProperties(DataObj As Data.BaseData, ExtPropCollection As ExtendedPropertyCollection) As Boolean

        'Validate Args
        If ExtPropCollection Is Nothing Then Throw New ArgumentNullException("ExtPropCollection cannot be null")

        ' Items are collected here instead of being removed inside the loop, so the collection is
        ' not changed while it is being enumerated.
        Dim DeleteList As New List(Of ExtendedProperty)
        Dim DeleteItem As ExtendedProperty

        For Each item As ExtendedProperty In ExtPropCollection
            DeleteItem = item
            ' If one item throws, the loop stops. Items handled before it have already been saved
            ' and reset to None, items after it keep their flags, and nothing is removed from the
            ' collection.
            Select Case item.SyncFlag
                Case ObjectSyncFlag.Delete
                    Try
                        ' An item joins DeleteList only if the provider call returned without an
                        ' exception.
                        DataObj.DeleteObjectItem_ExtendedProperty(item)
                        'Add successfully deleted item to a list so we know which items to
                        'remove from the collection below.
                        DeleteList.Add(item)
                    Catch ex As Exception
                        'If an error occurs whit a single object, raise an error
                        Throw New FBException(FBEnumerations.ErrorCodes.ExtendedProperty_Delete_Custom_Error, ex)
                    End Try
                ' Add and Edit call the same save method and differ only in the error code they
                ' raise on failure.
                Case ObjectSyncFlag.Add
                    Try
                        ' The value the data layer returns is written back as the item's ID, so a
                        ' newly added item holds its stored ID from then on.
                        item.ExtendedPropertyID = DataObj.SaveObjectItem_ExtendedProperty(item)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.ExtendedProperty_Add_Custom_Error, ex)
                    End Try
                Case ObjectSyncFlag.Edit
                    Try
                        item.ExtendedPropertyID = DataObj.SaveObjectItem_ExtendedProperty(item)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.ExtendedProperty_Edit_Custom_Error, ex)
                    End Try
                ' Items flagged None are not sent to the provider, but they still pass through the
                ' flag reset below.
                Case FBEnumerations.ObjectSyncFlag.None
                    'Do nothing
            End Select
            'Set sync flags to None
            item.SyncFlag = FBEnumerations.ObjectSyncFlag.None
        Next

        'Only after successful completion of operation above should we remove
        'from the collection otherwise we risk data integrity
        If DeleteList.Count > 0 Then
            ' Deleted items leave the collection only after every item has been processed without
            ' error, in a second loop over the saved list.
            For Each delItem As ExtendedProperty In DeleteList
                ExtPropCollection.Remove(delItem)
            Next
        End If

        ' Reaching this line means every flagged item was processed and every successfully deleted
        ' item was removed.
        Return True
    End Function

#Region " JalneVan Auto-Provider "

    ''' <summary>
    ''' Same as the three-argument overload with an empty FBGUID.
    ''' </summary>
    Public Shared Function AutoBusiness(SiteURL As String, SessionID As String) As Business.BaseBusiness
        Return AutoBusiness(SiteURL, SessionID, "")
    End Function

    ''' <summary>
    ''' Creates and authenticates a JalneVan Web Service session
    ''' </summary>
    ''' <param name="SiteURL">Site URL (e.g. HTTP//myserver/jalnevan/providers/web)</param>
    ''' <param name="SessionID">Application Identifier for this session</param>
    ''' <returns>Authenticated Business object or throws exception</returns>
    ''' <remarks>For Web Services access, this call builds and logs on to the Web Service.  
    ''' Throws an exception if, for instance, the SiteURL is invalid.</remarks>
    Public Shared Function AutoBusiness(SiteURL As String, SessionID As String, FBGUID As String) As Business.BaseBusiness

        ' The web provider is always named "Server" here. SiteURL, SessionID and FBGUID are passed
        ' straight to its constructor without checks.
        Dim WebData As Data.BaseData = New Data.Web("Server", SiteURL, SessionID, FBGUID)
        Dim WebBiz As Business.BaseBusiness = New Business.Standard(WebData)
        ' Logs on with empty user name and password strings. Any exception from Login reaches the
        ' caller, so a business object is returned only after the logon call succeeds.
        WebBiz.Login("", "")
        Return WebBiz

    End Function

    ''' <summary>
    ''' Starts, communicates with, and disposes the appropriate data provider for a JalneVan repository
    ''' </summary>
    ''' <param name="Connection">Data Connection string</param>
    ''' <returns>Authenticated Business object or throws exception</returns>
    ''' <remarks></remarks>
    Public Shared Function AutoData(Connection As String) As Data.BaseData
        ' Uses an empty name and an empty ClassID, so the provider type is chosen by inspecting
        ' the connection string.
        Return AutoData("", Connection, "")
    End Function

    ''' <summary>
    ''' Starts, communicates with, and disposes the appropriate data provider for a JalneVan repository
    ''' </summary>
    ''' <param name="Connection">Data Connection string</param>
    ''' <returns>Authenticated Business object or throws exception</returns>
    ''' <remarks></remarks>
    Public Shared Function AutoData(Name As String, Connection As String) As Data.BaseData
        ' An empty ClassID means the connection string alone decides which provider is built.
        Return AutoData(Name, Connection, "")
    End Function

    ''' <summary>
    ''' Starts, communicates with, and disposes the appropriate data provider for a JalneVan repository
    ''' </summary>
    ''' <param name="Connection">Data Connection string</param>
    ''' <param name="ClassID">Data Provider ID or Class name</param>
    ''' <returns>Authenticated Business object or throws exception</returns>
    ''' <remarks></remarks>
    Public Shared Function AutoData(Name As String, Connection As String, ClassID As String) As Data.BaseData
        ' Defaults to TripleDES with empty key and IV strings. Every overload without encryption
        ' arguments ends up with these settings.
        Return AutoData(Name, Connection, ClassID, FBEnumerations.EncryptionType.TripleDES, "", "")
    End Function

    ''' <summary>
    ''' Convenience function for creating a Data instance without specifying ClassID
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Connection"></param>
    ''' <param name="EncType"></param>
    ''' <param name="Enc_Key"></param>
    ''' <param name="Enc_IV"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AutoData(Name As String, Connection As String, EncType As FBEnumerations.EncryptionType, Enc_Key As String, Enc_IV As String) As Data.BaseData
        ' Inserts an empty ClassID so the connection string decides the provider, while keeping
        ' the given encryption settings.
        Return AutoData(Name, Connection, "", EncType, Enc_Key, Enc_IV)
    End Function

    ''' <summary>
    ''' Starts, communicates with, and disposes the appropriate data provider for a JalneVan repository
    ''' </summary>
    ''' <param name="Connection">Data Connection string</param>
    ''' <param name="ClassID">Data Provider ID or Class name</param>
    ''' <returns>Authenticated Business object or throws exception</returns>
    ''' <remarks></remarks>
    Public Shared Function AutoData(Name As String, Connection As String, ClassID As String, EncType As FBEnumerations.EncryptionType, Enc_Key As String, Enc_IV As String) As Data.BaseData

        ' Builds a data provider either from the shape of Connection (ClassID empty) or by
        ' creating the class named in ClassID by reflection. Every branch that returns a provider
        ' sets the three encryption properties on it before returning.
        Dim ReturnData As Data.BaseData = Nothing
        ' Only an exactly empty ClassID selects connection-string detection. Any other value must
        ' contain a colon or the method throws below.
        If ClassID = "" Then
            '*2006.11.20
            ' Determine the type of data by parsing the connection string
            Dim BuiltData As Data.BaseData = Nothing
            If (Connection.IndexOf("HTTP://", StringComparison.OrdinalIgnoreCase) > -1 Or Connection.IndexOf("HTTPS://", StringComparison.OrdinalIgnoreCase) > -1) Then
                BuiltData = New Data.Web(Name, Connection)

            ElseIf Connection.IndexOf("data source", StringComparison.OrdinalIgnoreCase) > -1 Then
                ' Any string containing "data source", in any case, is passed unchanged to the SQL
                ' provider.
                BuiltData = New Data.SQL(Name, Connection)

            ElseIf Connection.IndexOf("filedsn=", StringComparison.OrdinalIgnoreCase) > -1 Then
                ' Find the FILEDSN={SOMEFILE} portion of the connection string
                ' Grab {SOMEFILE} portion and parse. This is needed so we don't have ODBC syntax
                ' in connection string.
                ' This must follow ODBC syntax for connection strings. This includes the FILEDSN term.
                Dim DSNFilename As String
                ' StartIndex finds "filedsn=" in any case, and EndIndex is the first semicolon at
                ' or after that point.
                Dim StartIndex As Integer
                Dim EndIndex As Integer = -1

                ' Determine start and end indexes of the DSN filename
                ' so we can capture it.
                ' This assumes the FILEDSN clause has a traling semicolon
                StartIndex = Connection.IndexOf("filedsn=", StringComparison.OrdinalIgnoreCase)
                EndIndex = Connection.IndexOf(";", StartIndex)

                ' Without a semicolon after the term the filename cannot be delimited, so the
                ' method fails here and does not read to the end of the string.
                If EndIndex < 0 Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Error: FILEDSN term must be followed by a semicolon."))
                End If
                ' The 8 is the length of "filedsn=". For "FILEDSN=prod.dsn;", StartIndex is 0 and
                ' EndIndex is 16, so Substring(8, 8) yields "prod.dsn". Spaces around the name are
                ' kept.
                DSNFilename = Connection.Substring(StartIndex + 8, EndIndex - (StartIndex + 8))

                ' Now open the DSN file and read in the connection string
                ' This assume a valid file at the very least.
                Dim DSNDir As String = ""
                Try
                    ' Get the DSN base path from the registry.
                    ' We can not specify a DSN filename directly in a connectionstring
                    ' that uses the FILEDSN term.  It must follow ODBC specification.
                    ' See ODBC documentation for the FILEDSN term
                    Dim HKCU As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
                    ' The current user's ODBC File DSN key is read first. The local machine key is
                    ' read only when the current user key does not exist at all.
                    Dim objRegKey As Microsoft.Win32.RegistryKey = HKCU.OpenSubKey("Software\ODBC\ODBC.INI\ODBC File DSN")
                    If Not objRegKey Is Nothing Then
                        DSNDir = objRegKey.GetValue("DefaultDSNDir")
                        objRegKey.Close()
                    End If
                    ' Close does not set objRegKey to Nothing, so this branch runs only when the
                    ' current user key was missing. If that key exists but has an empty
                    ' DefaultDSNDir, the machine key is not consulted and the blank check below
                    ' throws.
                    If objRegKey Is Nothing Then
                        Dim HKLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
                        objRegKey = HKLM.OpenSubKey("Software\ODBC\ODBC.INI\ODBC File DSN")
                        If Not objRegKey Is Nothing Then
                            DSNDir = objRegKey.GetValue("DefaultDSNDir")
                            objRegKey.Close()
                        End If
                    End If
                Catch laE As Exception
                    ' Registry access errors are wrapped in an FBException with no specific error
                    ' code.
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, laE)
                End Try
                ' A missing value or a value that could not be read leaves DSNDir empty and stops
                ' here.
                If String.IsNullOrEmpty(DSNDir) Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Default File DSN directory is blank or could not be retrieved."))
                End If
                ' Make sure we have a backslash in the path to the default dsn dir
                If Not DSNDir.EndsWith("\") Then DSNDir += "\"

                ' Note the default DSN directory will be used from the registry.
                Dim DSNPath As String = DSNDir + DSNFilename
                ' The file name from the connection string is joined to the registry directory as
                ' is, so a name that includes a path produces a combined path that is unlikely to
                ' exist.
                If Not System.IO.File.Exists(DSNPath) Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception(String.Format("File DSN {0} does not exist.", DSNPath)))
                End If

                ' Each line is split on '=', and only lines that split into exactly two parts are
                ' kept. Section headers such as "[ODBC]", blank lines, and lines whose value
                ' itself contains '=' are dropped. For example, "PWD=a=b" splits into three parts,
                ' so no PWD entry is found.
                Dim ConnAsList As New List(Of String())
                Using strReader As New IO.StreamReader(DSNPath)
                    Dim LineContents As String = strReader.ReadLine
                    While Not LineContents Is Nothing
                        Dim valPair() As String = LineContents.Split("="c)
                        If valPair.Length = 2 Then
                            ConnAsList.Add(New String() {valPair(0), valPair(1)})
                        End If

                        LineContents = strReader.ReadLine
                    End While
                End Using

                Dim serv As String() = Nothing
                Try
                    ' Keys are matched by an exact upper-case comparison with no trimming, so
                    ' "Server = x" has the key "Server " and does not match. First throws when
                    ' nothing matches, the empty Catch swallows that, and the Nothing check below
                    ' turns it into a clear error. When a key appears more than once, the first
                    ' line wins.
                    serv = (From x As String() In ConnAsList
                           Where x(0).ToUpper = "SERVER").First
                Catch ex As Exception
                End Try
                If serv Is Nothing Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Could not find SERVER in FILEDSN"))
                End If
                ' Values are taken verbatim, including any leading or trailing spaces from the
                ' file.
                Dim ServerValue As String = serv(1)

                Dim uid As String() = Nothing
                Try
                    uid = (From x As String() In ConnAsList
                           Where x(0).ToUpper = "UID").First
                Catch ex As Exception
                End Try
                If uid Is Nothing Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Could not find UID in FILEDSN"))
                End If
                Dim UidValue As String = uid(1)

                Dim pwd As String() = Nothing
                Try
                    pwd = (From x As String() In ConnAsList
                           Where x(0).ToUpper = "PWD").First
                Catch ex As Exception
                End Try
                If pwd Is Nothing Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Could not find PWD in FILEDSN"))
                End If
                Dim PwdValue As String = pwd(1)

                Dim database As String() = Nothing
                Try
                    database = (From x As String() In ConnAsList
                           Where x(0).ToUpper = "DATABASE").First
                Catch ex As Exception
                End Try
                If database Is Nothing Then
                    Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                        New System.Exception("Could not find DATABASE in FILEDSN"))
                End If
                Dim DatabaseValue As String = database(1)

                ' The four DSN values are inserted into a SQL Server style connection string with
                ' no quoting, and the result is handed to the same SQL provider used for "data
                ' source" strings.
                Dim ConnString As String = String.Format("Persist Security Info=True;Data Source={0};User ID={1};password={2};Initial Catalog={3};", ServerValue, UidValue, PwdValue, DatabaseValue)
                BuiltData = New Data.SQL(Name, ConnString)

            ElseIf My.Computer.FileSystem.DirectoryExists(Connection) Then
                ' Ensure the jalnevan dir name has a backslash at the end
                If Not Connection.EndsWith("\") Then Connection += "\"
                ' A folder becomes a DataArchive provider only when it contains neither Data.xml
                ' nor Documents.xml. The trailing backslash added above lets the file name be
                ' appended directly.
                If System.IO.File.Exists(Connection & "Data.xml") Then
                ElseIf System.IO.File.Exists(Connection & "Documents.xml") Then
                Else
                    BuiltData = New Data.DataArchive(Name, Connection)
                End If
            Else
                ' This will only happen if the JalneVan folder or DB cannot be found (Machine name is bad)
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                    New System.Exception("Error, invalid data connection specified. Check your Data object's Connection property."))
            End If
            ' The encryption settings are applied after construction, so the provider constructors
            ' do not receive them.
            BuiltData.EncryptionType = EncType
            BuiltData.EncryptionKey = Enc_Key
            BuiltData.EncryptionIv = Enc_IV

            ReturnData = BuiltData

        Else
            '*2006.11.20
            ' The ClassID might contain a path indicator
            If ClassID.IndexOf(":") > -1 Then
                Dim strDLLPath As String = ""
                Dim strClassName As String = ""
                ' The split is at the last colon, so a drive letter stays in the path. For
                ' example, "C:\prov\X.dll:My.Provider" gives the path "C:\prov\X.dll" and the
                ' class "My.Provider". A ClassID that is only a class name needs a leading colon,
                ' for example ":My.Provider".
                strDLLPath = ClassID.Substring(0, ClassID.LastIndexOf(":"))
                strClassName = ClassID.Substring(ClassID.LastIndexOf(":") + 1)
                ' The two elements match a provider constructor that takes the name and the
                ' connection string, in that order. Reflection selects the constructor by these
                ' argument types.
                Dim inParams(1) As Object
                inParams(0) = Name
                inParams(1) = Connection

                'See if we have a physical path that points to a custom provider
                If My.Computer.FileSystem.FileExists(strDLLPath) Then
                    'This will be a user-made data provider dll

                    Dim ProviderAssembly As Reflection.Assembly = Nothing
                    Try
                        ' A path that names an existing file is loaded as an assembly, and the
                        ' class is looked up in that assembly only. Load errors are wrapped in an
                        ' FBException.
                        ProviderAssembly = Reflection.Assembly.UnsafeLoadFrom(strDLLPath)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                    End Try

                    Dim BuiltData As Data.BaseData = Nothing

                    'Could not determine which assembly is more appropriate to load in order to find the class but
                    'the loaded provider assembly sounds reasonable.
                    Try
                        ' The True argument makes the class name match ignore case. Binding or
                        ' constructor errors, and a created object that cannot be converted to
                        ' BaseData, all end in this Catch.
                        BuiltData = ProviderAssembly.CreateInstance(strClassName, _
                                                            True, _
                                                            Reflection.BindingFlags.CreateInstance, _
                                                            Nothing, _
                                                            inParams, _
                                                            Nothing, _
                                                            Nothing)
                    Catch ex As Exception
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex)
                    End Try

                    ' CreateInstance returns Nothing when the assembly has no type with that name,
                    ' which is reported here as a registration failure.
                    If BuiltData Is Nothing Then
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                            New System.Exception("Data module did not register properly"))
                    Else
                        BuiltData.EncryptionType = EncType
                        BuiltData.EncryptionKey = Enc_Key
                        BuiltData.EncryptionIv = Enc_IV

                        ReturnData = BuiltData
                    End If

                Else
                    'Assume this is a JalneVan internal data provider and grab the most current version

                    Try
                        ' Without an existing file, the class is looked up in the executing
                        ' assembly. If it is not found, CreateInstance returns Nothing, the
                        ' property assignment below throws, and the Catch reports both that case
                        ' and constructor failures as "not found".
                        Dim BuiltData As Data.BaseData = Reflection.Assembly.GetExecutingAssembly.CreateInstance(strClassName, True, _
                                                            Reflection.BindingFlags.CreateInstance, _
                                                            Nothing, _
                                                            inParams, _
                                                            Nothing, _
                                                            Nothing)

                        BuiltData.EncryptionType = EncType
                        BuiltData.EncryptionKey = Enc_Key
                        BuiltData.EncryptionIv = Enc_IV

                        ReturnData = BuiltData
                    Catch ex As Exception
                        ' The message shows strDLLPath, meaning the text before the last colon,
                        ' not the class name.
                        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                                New System.Exception("Data module or internal Class not found - " & strDLLPath))
                    End Try

                End If

            Else
                ' A non-empty ClassID with no colon cannot be split into a path and a class, so it
                ' is rejected instead of being treated as a bare class name.
                Throw New FBException(FBEnumerations.ErrorCodes.Error_None, _
                    New System.Exception("Could not determine connection type"))
            End If
        End If
        ' Every path that reaches this line has set ReturnData to a provider carrying the
        ' requested encryption settings. Every other path leaves through an exception.
        Return ReturnData
    End Function

#End Region

End Class
