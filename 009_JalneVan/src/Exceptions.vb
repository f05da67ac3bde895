''' <summary>
''' Exception types that record an error code, a message and stack trace text when they are built,
''' and in one case write the failure to a log. FBException chooses a business object (the one
''' passed in, or one taken from the current web session) and fills its fields through
''' LogFbException. It then logs once, either through that business object or directly through
''' log4net with per-thread properties. It skips logging when the wrapped exception is itself an
''' FBException or FBExceptionAsync. FBExceptionAsync hands logging to the business object's
''' asynchronous method, NonLoggableException only stores data, and StackTraceHelper supplies trace
''' text when the wrapped exception has none.
''' </summary>
<Serializable()> _
Public Class FBException
    Inherits System.Exception

    ''' <summary>
    ''' The message-only constructor never assigns this, so such exceptions report
    ''' Generic_ErrorCode.
    ''' </summary>
    Private _errorNumber As FBEnumerations.ErrorCodes = FBEnumerations.ErrorCodes.Generic_ErrorCode
    Private _message As String = String.Empty
    Private _fbBusiness As Business.BaseBusiness
    Private _stackTrace As String = String.Empty
    Private _machineName As String = String.Empty
    Private _sessionGuid As String = String.Empty
    Private _contextId As String = String.Empty
    ''' <summary>
    ''' LogIt checks this and sets it after writing. LogIt runs only from the constructors, so
    ''' changing Logged afterwards does not change whether this instance was logged.
    ''' </summary>
    Private _logged As Boolean = False

    Public ReadOnly Property ErrorNumber() As FBEnumerations.ErrorCodes
        Get
            Return _errorNumber
        End Get
    End Property

    Public ReadOnly Property FbBusiness() As Business.BaseBusiness
        Get
            Return _fbBusiness
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property

    Public Overrides ReadOnly Property StackTrace() As String
        Get
            Return _stackTrace
        End Get
    End Property

    Public ReadOnly Property MachineName() As String
        Get
            Return _machineName
        End Get
    End Property

    Public ReadOnly Property SessionGuid() As String
        Get
            Return _sessionGuid
        End Get
    End Property

    Public Property Logged() As Boolean
        Get
            Return _logged
        End Get
        Set(ByVal value As Boolean)
            _logged = value
        End Set
    End Property

    Public ReadOnly Property ContextId() As String
        Get
            Return _contextId
        End Get
    End Property

    ''' <summary>
    ''' _fbBusiness is still Nothing here, so SetFbBusiness falls back to the web session.
    ''' </summary>
    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes, ByVal ex As Exception)
        MyBase.New()
        _errorNumber = errorNumber
        LogFbException(_fbBusiness, ex, ex.Message)
    End Sub

    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes, ByVal ex As Exception, ByVal business As Business.BaseBusiness)
        MyBase.New()
        _errorNumber = errorNumber
        LogFbException(business, ex, ex.Message)
    End Sub

    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes, ByVal errorMessage As String, ByVal ex As Exception)
        MyBase.New()
        _errorNumber = errorNumber
        LogFbException(_fbBusiness, ex, errorMessage)
    End Sub

    Public Sub New(ByVal errorMessage As String)
        ' This exception is never thrown, so its StackTrace is empty and StackTraceHelper captures
        ' the current call stack instead.
        Dim ex As New Exception(errorMessage)
        LogFbException(_fbBusiness, ex, errorMessage)
    End Sub

    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes, ByVal errorMessage As String)
        Dim ex As New Exception(errorMessage)
        _errorNumber = errorNumber
        LogFbException(_fbBusiness, ex, errorMessage)
    End Sub

    Private Sub LogFbException(ByVal business As Business.BaseBusiness, ByVal ex As Exception, ByVal pMessage As String)
        SetFbBusiness(business)
        _stackTrace = StackTraceHelper.GetStackTrace(ex.StackTrace)
        _message = pMessage
        ' This is a 17-digit timestamp with month, day, four-digit year, 24-hour time and
        ' milliseconds. It is passed to the log as the error identifier, so two errors in the same
        ' millisecond share one.
        _contextId = DateTime.Now.ToString("MMddyyyyHHmmssfff")
        ' The constructors of these types already handle their own logging, so wrapping one here
        ' does not write the same failure again.
        If TypeOf ex Is FBExceptionAsync OrElse TypeOf ex Is FBException Then Return
        LogIt(ex, ContextId, pMessage, Environment.MachineName)
    End Sub

    Private Sub LogIt(ByVal ex As Exception, ByVal pContextId As String,
                      ByVal pMessage As String, ByVal pMachineName As String)
        If _logged Then Return
        ' On this path the log4net thread properties below are not set. Recording is left to the
        ' business object.
        If _fbBusiness IsNot Nothing Then
            _fbBusiness.LogException(ErrorNumber, ex, _stackTrace, pContextId)
        Else
            ' log4net ThreadContext properties belong to the current thread and stay set after
            ' this call. Later log entries on the same thread carry these values until they are
            ' overwritten.
            log4net.ThreadContext.Properties("UserID") = 0
            log4net.ThreadContext.Properties("UserName") = String.Empty
            log4net.ThreadContext.Properties("SessionGUID") = String.Empty
            log4net.ThreadContext.Properties("StackTrace") = _stackTrace
            log4net.ThreadContext.Properties("ErrorNumber") = Convert.ToInt32(ErrorNumber)
            log4net.ThreadContext.Properties("ErrorID") = pContextId
            log4net.ThreadContext.Properties("MachineName") = pMachineName

            Dim logger As New FBLog()

            ' Each enabled level writes the same message and exception, so one failure can produce
            ' up to four entries.
            If logger.Logger.IsErrorEnabled Then
                logger.Logger.Error(String.Format("{0}", pMessage), ex)
            End If

            If logger.Logger.IsInfoEnabled Then
                logger.Logger.Info(String.Format("{0}", pMessage), ex)
            End If

            If logger.Logger.IsDebugEnabled Then
                logger.Logger.Debug(String.Format("{0}", pMessage), ex)
            End If

            If logger.Logger.IsWarnEnabled Then
                logger.Logger.Warn(String.Format("{0}", pMessage), ex)
            End If
        End If
        _logged = True
    End Sub

    Private Sub SetFbBusiness(ByVal business As Business.BaseBusiness)
        Try
            ' If the session has no "FBBusiness" entry, CType yields Nothing. If there is no
            ' HttpContext or session, or the stored object is not Business.Standard, the error is
            ' swallowed. In every case _fbBusiness stays Nothing and LogIt uses log4net directly.
            If business Is Nothing Then
                _fbBusiness = CType(System.Web.HttpContext.Current.Session("FBBusiness"), Business.Standard)
            Else
                _fbBusiness = business
            End If
        Catch
        End Try
    End Sub

End Class

''' <summary>
''' Keeps only the wrapped message and leaves logging to the business object's asynchronous method.
''' </summary>
Public Class FBExceptionAsync
    Inherits System.Exception

    Private _message As String = String.Empty
    Private _logged As Boolean = False
    Public Overrides ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property

    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes, ByVal ex As Exception, ByVal business As Business.BaseBusiness)
        Dim contextId As String = DateTime.Now.ToString("MMddyyyyHHmmssfff")
        _message = ex.Message

        ' business must not be Nothing; otherwise the constructor throws a NullReferenceException.
        business.LogExceptionAsync(errorNumber, ex, contextId)

    End Sub

End Class

''' <summary>
''' Carries an error code, a message and a stack trace like FBException, but never writes to any
''' log.
''' </summary>
<Serializable()> _
Public Class NonLoggableException
    Inherits Exception

    Private _errorNumber As FBEnumerations.ErrorCodes = FBEnumerations.ErrorCodes.Error_None
    Private _message As String = String.Empty
    Private _stackTrace As String = String.Empty
    Public ReadOnly Property ErrorNumber() As FBEnumerations.ErrorCodes
        Get
            Return _errorNumber
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property

    Public Overrides ReadOnly Property StackTrace() As String
        Get
            Return _stackTrace
        End Get
    End Property

    Public Sub New(errorNumber As FBEnumerations.ErrorCodes, ex As Exception)
        MyBase.New()
        _stackTrace = StackTraceHelper.GetStackTrace(ex.StackTrace)
        _message = ex.Message
        _errorNumber = errorNumber
    End Sub


    Public Sub New(ByVal errorNumber As FBEnumerations.ErrorCodes,
                   ByVal errorMessage As String, ByVal ex As Exception)
        MyBase.New()
        _stackTrace = StackTraceHelper.GetStackTrace(ex.StackTrace)
        _message = errorMessage
        _errorNumber = errorNumber
    End Sub

    Public Sub New(ByVal errorMessage As String)
        MyBase.New()
        Dim ex = New Exception(errorMessage)
        _stackTrace = StackTraceHelper.GetStackTrace(ex.StackTrace)
        _message = ex.Message
        _errorNumber = ErrorNumber
    End Sub
End Class

''' <summary>
''' Provides trace text for exceptions whose own StackTrace is empty.
''' </summary>
Friend NotInheritable Class StackTraceHelper
    Public Sub New()
    End Sub

    Public Shared Function GetStackTrace(ByVal exceptionStackTrace As String) As String

        ' A thrown exception already has its trace, which is returned unchanged.
        If Not String.IsNullOrEmpty(exceptionStackTrace) Then
            Return exceptionStackTrace
        End If

        ' This captures the live call stack, including this helper and the exception constructor
        ' that called it.
        Dim st = New StackTrace()
        Dim i = 0
        Dim strPrevClass As String

        Dim frame As StackFrame = st.GetFrame(i)
        Dim method As System.Reflection.MethodBase = frame.GetMethod()

        ' The walk ends when a type name starts with "JalneVan", or when reading a frame past the
        ' last one fails and the Catch exits. The text returned is the whole captured stack,
        ' wherever the walk stops.
        Do
            Try
                strPrevClass = method.ReflectedType.FullName
                frame = st.GetFrame(i)
                method = frame.GetMethod()
                i += 1
            Catch
                Exit Do
            End Try

        Loop While Not strPrevClass.StartsWith("JalneVan")
        Return st.ToString()
    End Function
End Class
