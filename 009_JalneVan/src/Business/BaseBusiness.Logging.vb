' Collects logging, disposal, client address checks, session administration and dev-key syncing
' for the business layer's base class. Most methods share m_DataObject and use one pattern with
' it: open the connection only if it is closed, keep OpenConnection's result as a flag, and close
' it in Finally only when that flag is True, so a connection the caller already had open stays
' open. Activity and audit logging first raise FBEvent_LogObjectActivity, so handlers can rewrite
' or cancel an entry before it is written through the data object. Exceptions go to log4net when
' the data object is local, to a Data.Web data object when it is one, or are saved on a background
' thread by LogExceptionAsync. Session methods work only against a SQL data object, and listing or
' ending sessions first passes an admin GUID check.
#Region " Imports "

Imports JalneVan.Data
Imports System.Data.OleDb
Imports System.ComponentModel
Imports JalneVan.Business.Transformations
Imports JalneVan.Business.w3
Imports log4net


#End Region

Namespace Business

   ''' <summary>
   ''' Base Business object for all Business library objects
   ''' </summary>
   ''' <remarks></remarks>
   Partial Public MustInherit Class BaseBusiness
      Implements ILog, IDisposable

#Region " Properties "

#End Region

#Region " Constructors "

      ''' <summary>
      ''' Fills MaskFormatList with mask text as key and a .NET date format string as value.
      ''' Month-first masks, whether written with slash, dash or a month name, all map to M/d/yyyy.
      ''' Day-first masks keep their own separator, so DD-MM-YY maps to dd-MM-yyyy. Every value uses
      ''' yyyy, including the values for the two-digit-year masks.
      ''' </summary>
      Private Sub SetFBDateMaskValues()
         MaskFormatList.Add("MM/DD/YY", "M/d/yyyy")
         MaskFormatList.Add("MM-DD-YY", "M/d/yyyy")
         MaskFormatList.Add("MM-DD-YYYY", "M/d/yyyy")
         MaskFormatList.Add("MM/DD/YYYY", "M/d/yyyy")
         MaskFormatList.Add("MON DD, YY", "M/d/yyyy")
         MaskFormatList.Add("MON DD, YYYY", "M/d/yyyy")
         MaskFormatList.Add("DD/MM/YY", "dd/MM/yyyy")
         MaskFormatList.Add("DD-MM-YY", "dd-MM-yyyy")
         MaskFormatList.Add("DD-MM-YYYY", "dd-MM-yyyy")
         MaskFormatList.Add("DD/MM/YYYY", "dd/MM/yyyy")

      End Sub

      ''' <summary>
      ''' Check, if the current ip address is within the ip address range list. If the ip address range list is empty return true, because everybody is allowed to use JalneVan.
      ''' </summary>
      ''' <returns></returns>
      Public Function IsIPAddressInRange() As Boolean

         ' A web request running with debugging enabled skips the whole check and is accepted.
         ' Outside a web context HttpContext.Current is Nothing, and the check goes on.
         If System.Web.HttpContext.Current IsNot Nothing AndAlso System.Web.HttpContext.Current.IsDebuggingEnabled Then
            Return True
         End If

         Dim currentIpAddress = Me.GetIPAddress()

         ' The range list is wired and filled lazily on first use. Later calls reuse the filled
         ' collection without loading it again.
         If Not Me.IPAddressRanges.Filled Then
            Me.WireCollection(Me.IPAddressRanges)
            Me.IPAddressRanges.Fill()
         End If

         ' An empty range list means no restriction, so this returns True even when the caller's
         ' address is unknown.
         If Me.IPAddressRanges.Count = 0 Then
            Return True
         End If

         ' Once ranges exist, a missing address is refused here rather than passed to
         ' IPAddress.Parse, which would throw on it.
         If String.IsNullOrEmpty(currentIpAddress) Then
            Return False
         End If

         ' The text must parse as IPv4 or IPv6. Otherwise IPAddress.Parse throws a FormatException
         ' out of this method, and the same holds for a malformed StartIP or EndIP in any stored
         ' range.
         Dim currentIp As Byte() = GetComparableAddressBytes(currentIpAddress)

         For Each item As IPAddressRange In Me.IPAddressRanges
            Dim startIpString As String = item.StartIP
            Dim endIpString As String = item.EndIP

            Dim startIp As Byte() = GetComparableAddressBytes(startIpString)

            Dim endIp As Byte() = GetComparableAddressBytes(endIpString)

            ' Both ends are inclusive: an address equal to StartIP or EndIP is accepted. The first
            ' range that contains the address ends the loop with True. Only ranges of the same
            ' address family as the caller are compared.
            If startIp.Length <> currentIp.Length OrElse endIp.Length <> currentIp.Length OrElse
                  CompareAddressBytes(currentIp, startIp) < 0 OrElse CompareAddressBytes(currentIp, endIp) > 0 Then
               ' The length tests come first and OrElse short-circuits, so CompareAddressBytes is
               ' only reached with arrays of equal length. A 4-byte caller is simply skipped past
               ' a 16-byte range instead of being compared with it.
               Continue For
            End If

            Return True
         Next

         ' Reached when no range contains the address, including the case where every stored range
         ' is of the other address family.
         Return False
      End Function

      ''' <summary>
      ''' Returns the address bytes in network order: 4 for IPv4 and 16 for IPv6. Range bounds go
      ''' through the same step as the caller's address, so both sides are normalized alike before
      ''' their lengths are compared.
      ''' </summary>
      Private Shared Function GetComparableAddressBytes(ByVal ipText As String) As Byte()
         Dim bytes As Byte() = System.Net.IPAddress.Parse(ipText).GetAddressBytes()
         ' An IPv4-mapped IPv6 address is compared as its IPv4 address.
         If bytes.Length = 16 AndAlso bytes.Take(10).All(Function(b) b = 0) AndAlso bytes(10) = &HFF AndAlso bytes(11) = &HFF Then
            ' Bytes 12 to 15 hold the embedded IPv4 address. The prefix tested above is the
            ' standard mapped form: ten zero bytes, then two 0xFF bytes.
            Return bytes.Skip(12).ToArray()
         End If
         Return bytes
      End Function

      ''' <summary>
      ''' Compares two address byte arrays as big-endian unsigned numbers, where the first differing
      ''' byte decides. For {10,0,0,5} against {10,0,1,0} the bytes first differ at index 2, and 0
      ''' is less than 1, so the result is negative. Identical arrays return 0. The loop runs over
      ''' a's length, so b must be at least as long.
      ''' </summary>
      Private Shared Function CompareAddressBytes(ByVal a As Byte(), ByVal b As Byte()) As Integer
         For i As Integer = 0 To a.Length - 1
            If a(i) <> b(i) Then
               Return a(i).CompareTo(b(i))
            End If
         Next
         Return 0
      End Function

#End Region

#Region " Methods - IDisposable "

      ''' <summary>
      ''' Dispose of the object
      ''' </summary>
      ''' <param name="disposing"></param>
      ''' <remarks></remarks>
      Protected Overridable Sub Dispose(ByVal disposing As Boolean)
         ' disposedValue makes repeat calls no-ops. It is set after the block whether or not this
         ' pass did any work.
         If Not Me.disposedValue Then
            If disposing Then
            End If

            ' The data object's connection is closed and the reference dropped. Methods in this
            ' class dereference m_DataObject without a null check, so they cannot be used after
            ' disposal.
            If m_DataObject IsNot Nothing Then
               m_DataObject.CloseConnection()
               m_DataObject = Nothing
            End If
            ' The cache table is emptied in place before the reference is released, so any other
            ' holder of the same instance also sees it empty.
            If m_CacheTable IsNot Nothing Then
               m_CacheTable.Clear()
            End If
            m_CacheTable = Nothing

            ' Each child collection is disposed only when present. All of them are then set to
            ' Nothing in a separate pass further down, including any that were already Nothing.
            If Me.ExtendedProperties IsNot Nothing Then
               Me.ExtendedProperties.Dispose()
            End If

            If Me.AutomationProcesses IsNot Nothing Then
               Me.AutomationProcesses.Dispose()
            End If

            If Me.Dashboards IsNot Nothing Then
               Me.Dashboards.Dispose()
            End If

            If Me.DevKeys IsNot Nothing Then
               Me.DevKeys.Dispose()
            End If

            If Me.DocLocations IsNot Nothing Then
               Me.DocLocations.Dispose()
            End If

            If Me.Groups IsNot Nothing Then
               Me.Groups.Dispose()
            End If

            If Me.Monitors IsNot Nothing Then
               Me.Monitors.Dispose()
            End If

            If Me.Plugins IsNot Nothing Then
               Me.Plugins.Dispose()
            End If

            If Me.Projects IsNot Nothing Then
               Me.Projects.Dispose()
            End If

            If Me.Reports IsNot Nothing Then
               Me.Reports.Dispose()
            End If

            If Me.Scopes IsNot Nothing Then
               Me.Scopes.Dispose()
            End If

            If Me.Servers IsNot Nothing Then
               Me.Servers.Dispose()
            End If

            If Me.ServerGroups IsNot Nothing Then
               Me.ServerGroups.Dispose()
            End If

            If Me.Settings IsNot Nothing Then
               Me.Settings.Dispose()
            End If

            If Me.Stamps IsNot Nothing Then
               Me.Stamps.Dispose()
            End If

            If Me.Users IsNot Nothing Then
               Me.Users.Dispose()
            End If

            If Me.Vendors IsNot Nothing Then
               Me.Vendors.Dispose()
            End If

            If Me.Widgets IsNot Nothing Then
               Me.Widgets.Dispose()
            End If

            If Me.ScheduledJobs IsNot Nothing Then
               Me.ScheduledJobs.Dispose()
            End If

            If Me.FileRelations IsNot Nothing Then
               Me.FileRelations.Dispose()
            End If

            If Me.Integrations IsNot Nothing Then
               Me.Integrations.Dispose()
            End If

            Me.ExtendedProperties = Nothing
            Me.AutomationProcesses = Nothing
            Me.Dashboards = Nothing
            Me.DevKeys = Nothing
            Me.DocLocations = Nothing
            Me.Groups = Nothing
            Me.Monitors = Nothing
            Me.Plugins = Nothing
            Me.Projects = Nothing
            Me.Reports = Nothing
            Me.Scopes = Nothing
            Me.Servers = Nothing
            Me.ServerGroups = Nothing
            Me.Settings = Nothing
            Me.Stamps = Nothing
            Me.Users = Nothing
            Me.Vendors = Nothing
            Me.Widgets = Nothing
            Me.ScheduledJobs = Nothing
            Me.FileRelations = Nothing
            Me.Integrations = Nothing


         End If
         Me.disposedValue = True
      End Sub

      ''' <summary>
      ''' Dispose of the object
      ''' </summary>
      ''' <remarks></remarks>
      Public Sub Dispose() Implements IDisposable.Dispose
         ' Runs the full disposal with disposing set to True, then tells the garbage collector
         ' that no finalizer needs to run for this instance.
         Dispose(True)
         GC.SuppressFinalize(Me)
      End Sub

#End Region

#Region " Methods - ILog "

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">The ID of the object</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActivityType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogObjectActivity(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long,
            ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType) As Boolean

         ' Wraps the single ID in a one-element array so the array overloads do the work. Event
         ' handlers therefore always receive an array of IDs.
         Dim id(0) As Long
         id(0) = ObjectID

         Return Me.LogObjectActivity(id, ObjectType, UserID, ActivityDate, ActivityType)

      End Function

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">An array of ID values of objects to be logged</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActivityType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType,
            ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType) As Boolean

         ' Passes String.Empty as the comments. The entry is written with empty comments unless a
         ' handler supplies some.
         Return Me.LogObjectActivity(ObjectID, ObjectType, UserID, ActivityDate, ActivityType, String.Empty)

      End Function

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">An array of ID values of objects to be logged</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActivityType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogObjectActivity(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType,
            ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ObjectActivityType, Comments As String) As Boolean

         ' CloseFlag is True only when this call opened the connection. Only then does Finally
         ' close it, leaving a connection the caller had open untouched.
         Dim CloseFlag As Boolean = False

         If Me.m_DataObject.IsOpen = False Then
            CloseFlag = Me.m_DataObject.OpenConnection()
         End If

         ' build event args and raise event
         Dim evArgs As New JalneVan.FBEventArgs.LogActivityEventArgs()
         evArgs.Cancel = False
         evArgs.ObjectID = ObjectID
         evArgs.ObjectType = ObjectType
         evArgs.UserID = UserID
         evArgs.ActivityDate = ActivityDate
         evArgs.ActivityType = ActivityType
         evArgs.Comments = Comments
         ' Handlers receive every value and may rewrite any of them or set Cancel. The values are
         ' read back, so the write below uses whatever the handlers left.
         RaiseEvent FBEvent_LogObjectActivity(evArgs)
         ObjectID = evArgs.ObjectID
         ObjectType = evArgs.ObjectType
         UserID = evArgs.UserID
         ActivityDate = evArgs.ActivityDate
         ActivityType = evArgs.ActivityType
         Comments = evArgs.Comments

         ' check for cancel
         Dim cancel As Boolean = False
         Try
            ' When a handler cancels, nothing is written and the method returns False. Otherwise
            ' the variable cancel holds the data object's own LogObjectActivity result, which is
            ' returned.
            If Not evArgs.Cancel Then
               cancel = Me.m_DataObject.LogObjectActivity(ObjectID, ObjectType, UserID, ActivityDate, ActivityType, Comments)
            End If
         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try

         Return cancel

      End Function

      ''' <summary>
      ''' Log object change
      ''' </summary>
      ''' <param name="ObjectID">The ID of the object</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityType">The type of change</param>
      ''' <param name="ObjectProperty">The property affected by the change</param>
      ''' <param name="ValueOld">The old value</param>
      ''' <param name="ValueNew">The new value</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogObjectChange(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long,
            ByVal ActivityType As FBEnumerations.ChangeLogType, ByVal ObjectProperty As String, ByVal ValueOld As String, ByVal ValueNew As String) As Boolean

         ' Uses the same open-if-closed pattern as activity logging, but raises no event, so
         ' handlers cannot alter or cancel a change entry. The result is the data object's return
         ' value.
         Dim CloseFlag As Boolean = False

         If Me.m_DataObject.IsOpen = False Then
            CloseFlag = Me.m_DataObject.OpenConnection()
         End If

         Try
            Return Me.m_DataObject.LogObjectChange(ObjectID, ObjectType, UserID, ActivityType, ObjectProperty, ValueOld, ValueNew)
         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try

      End Function

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">The ID of the object</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActivityType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogActivityAudit(ByVal ObjectID As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ChangeLogType) As Boolean

         ' Wraps the single ID in an array and passes an empty activity source to the full
         ' overload.
         Dim id(0) As Long
         id(0) = ObjectID

         Return Me.LogActivityAudit(id, ObjectType, UserID, ActivityDate, ActivityType, String.Empty)

      End Function

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">An array of ID values of objects to be logged</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActivityType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogActivityAudit(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActivityType As FBEnumerations.ChangeLogType) As Boolean

         ' An empty ActivitySource is passed on and reaches handlers as the Comments value.
         Return Me.LogActivityAudit(ObjectID, ObjectType, UserID, ActivityDate, ActivityType, String.Empty)

      End Function

      ''' <summary>
      ''' Log object activity
      ''' </summary>
      ''' <param name="ObjectID">An array of ID values of objects to be logged</param>
      ''' <param name="ObjectType">The object type</param>
      ''' <param name="UserID">The user associated with the object</param>
      ''' <param name="ActivityDate">The date when the activity occurred</param>
      ''' <param name="ActionType">The type of activity</param>
      ''' <returns>Boolean</returns>
      ''' <remarks></remarks>
      Public Function LogActivityAudit(ByVal ObjectID() As Long, ByVal ObjectType As FBEnumerations.ObjectType, ByVal UserID As Long, ByVal ActivityDate As Date, ByVal ActionType As FBEnumerations.ChangeLogType, ActivitySource As String) As Boolean

         Dim CloseFlag As Boolean = False

         If Me.m_DataObject.IsOpen = False Then
            CloseFlag = Me.m_DataObject.OpenConnection()
         End If

         ' build event args and raise event
         Dim evArgs As New JalneVan.FBEventArgs.LogActivityEventArgs()
         evArgs.Cancel = False
         evArgs.ObjectID = ObjectID
         evArgs.ObjectType = ObjectType
         evArgs.UserID = UserID
         evArgs.ActivityDate = ActivityDate
         ' Audit calls reuse the activity event args. The ChangeLogType is cast to
         ' ObjectActivityType by its numeric value for handlers and cast back after they run, so a
         ' handler that changes ActivityType is setting a ChangeLogType number. ActivitySource
         ' travels in Comments.
         evArgs.ActivityType = CType(ActionType, FBEnumerations.ObjectActivityType)
         evArgs.Comments = ActivitySource
         RaiseEvent FBEvent_LogObjectActivity(evArgs)
         ObjectID = evArgs.ObjectID
         ObjectType = evArgs.ObjectType
         UserID = evArgs.UserID
         ActivityDate = evArgs.ActivityDate
         ActionType = CType(evArgs.ActivityType, FBEnumerations.ChangeLogType)
         ActivitySource = evArgs.Comments

         ' check for cancel
         Dim cancel As Boolean = False
         Try
            ' A cancelled audit writes nothing and returns False. Otherwise the data object's
            ' LogActivityAudit result is returned.
            If Not evArgs.Cancel Then
               cancel = Me.m_DataObject.LogActivityAudit(ObjectID, ObjectType, UserID, ActivityDate, ActionType, ActivitySource)
            End If
         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try

         Return cancel

      End Function

      ''' <summary>
      ''' Routes an exception by the kind of data object. A local data object logs through log4net
      ''' with thread context properties. A Data.Web object forwards the error through its own
      ''' LogException. Any other kind logs nothing. ErrorNumber must be a defined ErrorCodes
      ''' member, because its name is looked up to build the message.
      ''' </summary>
      Public Sub LogException(ErrorNumber As FBEnumerations.ErrorCodes, ex As System.Exception, remoteStackTrace As String, ContextID As String)

         If m_DataObject.Local Then

            If String.IsNullOrEmpty(ContextID) Then
               ' Only this local branch fills a missing ContextID. It becomes a 17-digit
               ' timestamp: month, day and four-digit year, then hours, minutes, seconds and
               ' milliseconds. The web branch passes an empty ID through unchanged.
               ContextID = System.DateTime.Now.ToString("MMddyyyyHHmmssfff")
            End If

            ' log4net ThreadContext properties belong to the current thread. They are set before
            ' the logger is called so the entry written below can carry them. The remoteStackTrace
            ' argument, not ex.StackTrace, is stored as StackTrace.
            log4net.ThreadContext.Properties("StackTrace") = remoteStackTrace
            log4net.ThreadContext.Properties("ErrorNumber") = Convert.ToInt32(ErrorNumber)

            ' With no logged-in user, UserID is 0 and UserName and SessionGUID are empty strings.
            If LoggedInUser IsNot Nothing Then
               log4net.ThreadContext.Properties("UserID") = LoggedInUser.UserID
            Else
               log4net.ThreadContext.Properties("UserID") = 0
            End If

            If LoggedInUser IsNot Nothing Then
               log4net.ThreadContext.Properties("UserName") = LoggedInUser.DisplayName
            Else
               log4net.ThreadContext.Properties("UserName") = String.Empty
            End If

            log4net.ThreadContext.Properties("ErrorID") = ContextID
            log4net.ThreadContext.Properties("MachineName") = Environment.MachineName

            If LoggedInUser IsNot Nothing Then
               log4net.ThreadContext.Properties("SessionGUID") = LoggedInUser.FBGUID
            Else
               log4net.ThreadContext.Properties("SessionGUID") = String.Empty
            End If


            Dim Log As New FBLog()
            ' The logger is given this data object's connection before anything is written.
            Log.Connection = m_DataObject.Connection


            If Log.Logger.IsErrorEnabled Then
               ' The message is the ErrorCodes member name with underscores replaced by spaces, so
               ' Sessions_General_Error is logged as Sessions General Error, with the exception
               ' attached. Each of the four levels that is enabled receives the same message, one
               ' call per level.
               Log.Logger.Error(String.Format("{0}", System.[Enum].GetName(GetType(FBEnumerations.ErrorCodes), ErrorNumber).ToString().Replace("_", " ")), ex)
            End If

            If Log.Logger.IsInfoEnabled Then
               Log.Logger.Info(String.Format("{0}", System.[Enum].GetName(GetType(FBEnumerations.ErrorCodes), ErrorNumber).ToString().Replace("_", " ")), ex)
            End If


            If Log.Logger.IsDebugEnabled Then
               Log.Logger.Debug(String.Format("{0}", System.[Enum].GetName(GetType(FBEnumerations.ErrorCodes), ErrorNumber).ToString().Replace("_", " ")), ex)
            End If

            If Log.Logger.IsWarnEnabled Then
               Log.Logger.Warn(String.Format("{0}", System.[Enum].GetName(GetType(FBEnumerations.ErrorCodes), ErrorNumber).ToString().Replace("_", " ")), ex)
            End If
         ElseIf TypeOf m_DataObject Is Data.Web Then

            ' The web path sends the error number as an Integer together with the exception's
            ' message and its own stack trace. remoteStackTrace is not used here.
            DirectCast(m_DataObject, Data.Web).LogException(CInt(ErrorNumber), ex.Message, ex.StackTrace, ContextID)

         End If

      End Sub


      ''' <summary>
      ''' Builds the error entry on the calling thread, so the logged-in user and thread ID are the
      ''' caller's. It then runs LogError through the delegate's BeginInvoke on a thread-pool thread
      ''' and returns without waiting. Unlike LogException, it stores contextId exactly as given and
      ''' never generates one when it is empty.
      ''' </summary>
      Public Sub LogExceptionAsync(errorNumber As FBEnumerations.ErrorCodes, ex As System.Exception, contextId As String)

         Dim entry As New ErrorLogEntry()

         WireObject(entry)

         With entry
            ' ex must not be Nothing. When there is no stack trace, as with an exception that was
            ' created but never thrown, fixed text is stored in its place.
            .StackTrace = If(String.IsNullOrEmpty(ex.StackTrace), "no stacktrace available", ex.StackTrace)
            .ErrorNumber = CInt(errorNumber)
            .UserID = If(LoggedInUser IsNot Nothing, LoggedInUser.UserID, 0)
            .UserName = If(LoggedInUser IsNot Nothing, LoggedInUser.DisplayName, String.Empty)
            .MachineName = Environment.MachineName
            .SessionGuid = If(LoggedInUser IsNot Nothing, LoggedInUser.FBGUID, String.Empty)
            .Exception = ex.Message
            .ErrorID = contextId
            .Message = String.Format("{0}", [Enum].GetName(GetType(FBEnumerations.ErrorCodes), errorNumber).ToString().Replace("_", " "))
            ' This records the caller's managed thread ID, not the ID of the thread that later
            ' saves the entry.
            .Thread = System.Threading.Thread.CurrentThread.ManagedThreadId
         End With

         Dim objAsyncLogger As AsyncLogger = AddressOf LogError
         Dim objCallback As AsyncCallback = AddressOf LogErrorComplete
         ' The entry is the only state handed to the background call, and no async state object is
         ' passed. LogErrorComplete runs once the call finishes.
         objAsyncLogger.BeginInvoke(entry, objCallback, Nothing)


      End Sub

      ''' <summary>
      ''' Target of the AsyncLogger delegate. It runs on the background thread and saves the entry
      ''' there.
      ''' </summary>
      Public Sub LogError(entry As ErrorLogEntry)
         entry.Save()
      End Sub

      Public Sub LogErrorComplete(result As IAsyncResult)

         ' Releases the wait handle that the finished asynchronous call allocated.
         result.AsyncWaitHandle.Close()
         result.AsyncWaitHandle.Dispose()
      End Sub

      ''' <summary>
      ''' Handles an error call from the BoundObject
      ''' </summary>
      ''' <param name="ErrorNumber"></param>
      ''' <param name="ErrorMessage"></param>
      ''' <param name="Level"></param>
      ''' <remarks></remarks>
      Public Sub Error_EventCall(ErrorNumber As Integer, ErrorMessage As String, Level As Integer)
         ' Re-raises the call as Error_Event with the same number, message and level, so
         ' subscribers to this object receive it.
         RaiseEvent Error_Event(ErrorNumber, ErrorMessage, Level)
      End Sub

      ''' <summary>
      ''' Error event raised by the Library
      ''' </summary>
      ''' <remarks></remarks>
      Public Event Error_Event As ILog.Error_EventEventHandler Implements ILog.Error_Event


      ''' <summary>
      ''' Handles a log call to the Library
      ''' </summary>
      ''' <param name="Message"></param>
      ''' <param name="Level"></param>
      ''' <remarks></remarks>
      Public Sub Log_EventCall(Message As String, Level As Integer)
         ' Re-raises the message as Log_Event with the same level.
         RaiseEvent Log_Event(Message, Level)
      End Sub

      ''' <summary>
      ''' Log event raised by the Library
      ''' </summary>
      ''' <remarks></remarks>
      Public Event Log_Event As ILog.Log_EventEventHandler Implements ILog.Log_Event


#End Region


      ''' <summary>
      ''' Returns False without error when the data object is not SQL, whereas the other session
      ''' methods throw in that case. Any failure is wrapped in an FBException with Error_None, and
      ''' the connection is closed in Finally if this call opened it.
      ''' </summary>
      Public Function Sessions_VerifyAdminGUID(ByVal FBGUID As String) As Boolean
         Dim bRes As Boolean = False
         Dim CloseFlag As Boolean = False

         Try
            If TypeOf Me.m_DataObject Is SQL Then

               Dim sqlObj As SQL = CType(Me.m_DataObject, SQL)

               If Me.m_DataObject.IsOpen = False Then
                  CloseFlag = Me.m_DataObject.OpenConnection()
               End If

               bRes = sqlObj.Sessions_VerifyAdminGUID(FBGUID)

            End If

            Return bRes

         Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)

         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try

      End Function

      Public Function Sessions_GetAll(ByVal FBGUID As String) As Generic.List(Of JalneVan.Data.SQL_7_5.SessionHolder)
         Dim oList As Generic.List(Of JalneVan.Data.SQL_7_5.SessionHolder)
         ' The integer 0 converts to False, so this flag starts the same way as in the other
         ' methods.
         Dim CloseFlag As Boolean = 0

         Try

            If TypeOf Me.m_DataObject Is SQL Then

               Dim sqlObj As SQL = CType(Me.m_DataObject, SQL)

               If Me.m_DataObject.IsOpen = False Then
                  CloseFlag = Me.m_DataObject.OpenConnection()
               End If

               ' The admin check runs on the same connection before any session data is read. A
               ' failed check throws Sessions_Manager_Invalid_Admin.
               If sqlObj.Sessions_VerifyAdminGUID(FBGUID) = False Then
                  If CloseFlag = True Then
                     Me.m_DataObject.CloseConnection()
                  End If
                  Throw New FBException(FBEnumerations.ErrorCodes.Sessions_Manager_Invalid_Admin, New Exception("Cannot get Sessions: User is not an Admin or has not logged in recently"), Me)
               End If

               ' checks passed
               oList = sqlObj.Sessions_GetAll()

               Return oList
            Else

               ' A data object that is not SQL cannot list sessions and gets
               ' Sessions_General_Error.
               Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error,
                                     New Exception("Sessions Error: Call is only valid on a connection of type JalneVan.Data.SQL"), Me)

            End If

         Catch ex As FBException
            ' FBExceptions raised above are rethrown as they are. This keeps their specific error
            ' codes from being replaced by the Error_None wrapping below.
            Throw ex

         Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)

         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try
      End Function

      Public Function Session_GetState(ByVal FBGUID As String) As Boolean
         Dim CloseFlag As Boolean = False
         Try

            If TypeOf Me.m_DataObject Is SQL Then
               ' valid connection
               Dim sqlObject As SQL = DirectCast(Me.m_DataObject, SQL)

               If Me.m_DataObject.IsOpen = False Then
                  CloseFlag = Me.m_DataObject.OpenConnection()
               End If


               ' Returns the session state for the GUID straight from the SQL data object. No
               ' admin check is made here, unlike listing or ending sessions.
               Return sqlObject.GetSessionState(FBGUID)
            Else
               Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error, New Exception("Sessions Error: Call is only valid on a connection of type JalneVan.Data.SQL"), Me)
            End If
         Catch ex As FBException
            Throw ex
         Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try
      End Function

      Public Function Sessions_EndSession(ByVal FBGUID As String, ByVal SessionID As Long) As Boolean
         Dim CloseFlag As Boolean = False
         Try

            If TypeOf Me.m_DataObject Is SQL Then

               Dim sqlObj As SQL = CType(Me.m_DataObject, SQL)

               If Me.m_DataObject.IsOpen = False Then
                  CloseFlag = Me.m_DataObject.OpenConnection()
               End If

               ' Ending a session requires the supplied GUID to pass the admin check first. On
               ' failure nothing is ended and Sessions_Manager_Invalid_Admin is thrown.
               If sqlObj.Sessions_VerifyAdminGUID(FBGUID) = False Then
                  If CloseFlag = True Then
                     Me.m_DataObject.CloseConnection()
                  End If
                  Throw New FBException(FBEnumerations.ErrorCodes.Sessions_Manager_Invalid_Admin, New Exception("Cannot get Sessions: User is not an Admin or has not logged in recently"), Me)
               End If

               ' checks passed
               Dim ret As Boolean = sqlObj.Sessions_EndSession(SessionID)

               ' Returns the SQL data object's result for ending the session with that ID.
               Return ret

            Else

               Throw New FBException(FBEnumerations.ErrorCodes.Sessions_General_Error,
                                     New Exception("Sessions Error: Call is only valid on a connection of type JalneVan.Data.SQL"), Me)

            End If

         Catch ex As FBException
            Throw ex
         Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Me)
         Finally
            If CloseFlag = True Then
               Me.m_DataObject.CloseConnection()
            End If
         End Try
      End Function

      ''' <summary>
      ''' Returns the Dev Key Authorization Token
      ''' </summary>
      ''' <remarks></remarks>
      Public Function GetDevKeyAuthorizationToken(ByVal devKey As String) As String
         ' Delegates to FBFunctions. This instance adds nothing to the token.
         Return FBFunctions.GetDevKeyAuthorizationToken(devKey)
      End Function

      ''' <summary>
      ''' Fetches dev keys for this site from the validation web service. When the data object is
      ''' SQL, it hands them over to be synced. For any other data object the service is still
      ''' called, but nothing is stored.
      ''' </summary>
      Private Sub SyncDevKeys(ByVal licenseHash As String)
         Dim validateService = New ValidateService.ValidateService()

         Dim serverUrl As String = FBFunctions.GetSiteUrl(Me)

         ' The license key is the first host label of the site URL: the text after the scheme
         ' separator, cut at the first dot, with trailing slashes trimmed. A site at
         ' alpha.beta.gamma/ gives alpha, and a host with no dot, such as localhost/, gives
         ' localhost after the trim.
         Dim licenseKey As String = serverUrl.Substring(serverUrl.IndexOf("://") + 3)

         If licenseKey.IndexOf(".") > 0 Then
            licenseKey = licenseKey.Substring(0, licenseKey.IndexOf("."))
         End If

         licenseKey = licenseKey.TrimEnd("/"c)
         Dim arr As ValidateService.DevKey() = validateService.GetDevKeys(licenseHash, licenseKey)

         Dim listOfKeys As New List(Of DevKey)()

         For Each dk As ValidateService.DevKey In arr


            ' Each key from the service is copied into the library's own DevKey type, with Key,
            ' Monitor and Required taken over one to one.
            listOfKeys.Add(New DevKey() With {
               .Key = dk.Key,
               .Monitor = dk.Monitor,
               .Required = dk.Required
            })
         Next

         If TypeOf Me.m_DataObject Is SQL Then
            CType(Me.m_DataObject, SQL).SyncDevKeys(listOfKeys)
         End If
      End Sub

      ''' <summary>
      ''' Its signature matches LogError, so LogExceptionAsync can run LogError through BeginInvoke.
      ''' </summary>
      Private Delegate Sub AsyncLogger(entry As ErrorLogEntry)

      ''' <summary>
      ''' Holds a DataSet together with an object type number, a filter object and a time value. It
      ''' is marked Serializable, so a serializer accepts it along with whatever it holds.
      ''' </summary>
      <Serializable()> _
      Public Structure CacheTable_Entry
         Public ObjectType As Integer
         Public DS As System.Data.DataSet
         Public FilterObj As Object
         Public Time As Date
      End Structure

      ''' <summary>
      ''' Pairs a user ID and a project ID with a Group object. It is marked Serializable like the
      ''' cache entry above.
      ''' </summary>
      <Serializable()> _
      Public Structure CachedAppliedGroup
         Public UserID As Long
         Public ProjectID As Long
         Public AppGroup As Group
      End Structure

      ''' <summary>
      ''' Private record of an object ID and a numeric type with a parent object held as Object.
      ''' </summary>
      Private Structure CachedObjectParent
         Public ID As Long
         Public [Type] As Long
         Public Parent As Object
      End Structure

      ''' <summary>
      ''' Handler signatures for the barcode, cache table get/set/clear and object delete events.
      ''' Each one passes the matching FBEventArgs type, and the cache table handlers also receive
      ''' the FBHashTable_Objects involved.
      ''' </summary>
      Public Delegate Sub FBEvent_After_BarcodeEventHandler(e As JalneVan.FBEventArgs.BarcodeEventArgs)
      Public Delegate Sub FBEvent_After_CacheTable_ClearEventHandler(CacheObjTable As FBHashTable_Objects, ObjType As FBEnumerations.ObjectType, e As JalneVan.FBEventArgs.CacheTableEventArgs)
      Public Delegate Sub FBEvent_After_CacheTable_GetEventHandler(CacheObjTable As FBHashTable_Objects, e As JalneVan.FBEventArgs.CacheTableEventArgs)
      Public Delegate Sub FBEvent_After_CacheTable_SetEventHandler(CacheObjTable As FBHashTable_Objects, ObjectType As FBEnumerations.ObjectType, e As JalneVan.FBEventArgs.CacheTableEventArgs)
      Public Delegate Sub FBEvent_After_Delete_ObjectEventHandler(Business As BaseBusiness, Obj As Base, e As JalneVan.FBEventArgs.OpEventArgs)
   End Class


End Namespace
