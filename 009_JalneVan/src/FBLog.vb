' Provides the log4net logger named "JalneVan" and configures log4net the first time the logger is
' requested. The config file path comes from the "ErrorLog-Config-File" app setting, mapped
' through the current web context, and the file is watched for changes. Every ADO.NET appender
' then receives this instance's Connection string. Configuration errors are swallowed, so the
' logger is still returned.
Imports System.IO
Imports log4net
Imports log4net.Config
Imports System.Web

''' <summary>
''' Wraps the log4net logger named "JalneVan", configured lazily on first Logger access.
''' </summary>
<Serializable()>
Public Class FBLog

  Private m_logger As log4net.ILog = Nothing
  Private m_Connection As String = String.Empty

  Public ReadOnly Property Logger() As log4net.ILog
    Get
      Configure()
      If m_logger Is Nothing Then m_logger = log4net.LogManager.GetLogger("JalneVan")
      Return m_logger
    End Get
  End Property

  ''' <summary>
  ''' Must be set before Logger is first read, since appenders only receive it during that first
  ''' configuration.
  ''' </summary>
  Public Property Connection() As String
    Get
      Return m_Connection
    End Get
    Set(ByVal Value As String)
      m_Connection = Value
    End Set
  End Property

  Public Sub Configure()
    If m_logger Is Nothing Then
      Try
        Dim tmpFileInfo As FileInfo
        tmpFileInfo = New FileInfo(HttpContext.Current.Server.MapPath(System.Configuration.ConfigurationManager.AppSettings.Item("ErrorLog-Config-File")))

        If tmpFileInfo IsNot Nothing Then XmlConfigurator.ConfigureAndWatch(tmpFileInfo)

        Dim tmpRepository As log4net.Repository.Hierarchy.Hierarchy

        tmpRepository = log4net.LogManager.GetRepository()

        If tmpRepository IsNot Nothing Then

          For Each tmpAppender In tmpRepository.GetAppenders

            If TypeOf tmpAppender Is log4net.Appender.AdoNetAppender Then
              Dim adoNetAppender As log4net.Appender.AdoNetAppender

              adoNetAppender = DirectCast(tmpAppender, log4net.Appender.AdoNetAppender)

              ' ActivateOptions is required for the appender to use the new connection string.
              adoNetAppender.ConnectionString = m_Connection

              adoNetAppender.ActivateOptions()
            End If
          Next

        End If

      Catch
        ' Not configured .... so probably some testing scenarios
      End Try

    End If
  End Sub
End Class
