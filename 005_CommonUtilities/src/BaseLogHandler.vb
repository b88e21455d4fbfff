' Defines the abstract logging surface that concrete handlers implement on top of a log4net ILog.
' A shared constructor configures log4net once per process. It uses the file named by the
' LoggingConfigPath setting when that file exists, and otherwise the application's own
' configuration. A derived handler must call SetCurrentLogger before it logs or reads any
' Is...Enabled property, because those read the logger held in _log. Thread and global context
' properties set here are available to log4net layouts for later messages.
Imports System.ComponentModel
Imports System.Web
Imports System.IO
Imports log4net
Imports log4net.Config
Imports log4net.Core

''' <summary>
''' Every level offers the same shapes of overload, and only Info adds one that ends at
''' ExecTimeSeconds. Visual Basic prefers a non-ParamArray match, so a call such as Debug(text, a,
''' b) with two String arguments binds to the userId/transId overload, not to the formatting one.
''' </summary>
Public MustInherit Class BaseLogHandler

    ''' <summary>
    ''' Stays Nothing until SetCurrentLogger assigns it; derived classes use it directly or through
    ''' Log.
    ''' </summary>
    Protected _log As ILog

    Public MustOverride Sub Debug(message As String)
    Public MustOverride Sub Debug(message As String, e As Exception)
    Public MustOverride Sub Debug(message As String, ParamArray args() As Object)
    Public MustOverride Sub Debug(message As String, userId As String, transId As String)
    Public MustOverride Sub Debug(message As String, userId As String, transId As String, DeviceID As String)
    Public MustOverride Sub Debug(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)

    Public MustOverride Sub Info(message As String)
    Public MustOverride Sub Info(message As String, e As Exception)
    Public MustOverride Sub Info(message As String, ParamArray args() As Object)
    Public MustOverride Sub Info(message As String, userId As String, transId As String)
    Public MustOverride Sub Info(message As String, userId As String, transId As String, DeviceID As String)
    Public MustOverride Sub Info(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
    Public MustOverride Sub Info(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String)

    Public MustOverride Sub Warn(message As String)
    Public MustOverride Sub Warn(message As String, e As Exception)
    Public MustOverride Sub Warn(message As String, ParamArray args() As Object)
    Public MustOverride Sub Warn(message As String, userId As String, transId As String)
    Public MustOverride Sub Warn(message As String, userId As String, transId As String, DeviceID As String)
    Public MustOverride Sub Warn(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)

    Public MustOverride Sub [Error](message As String)
    Public MustOverride Sub [Error](message As String, e As Exception)
    Public MustOverride Sub [Error](message As String, ParamArray args() As Object)
    Public MustOverride Sub [Error](message As String, userId As String, transId As String, DeviceID As String)
    Public MustOverride Sub [Error](message As String, userId As String, transId As String)
    Public MustOverride Sub [Error](message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)

    Public MustOverride Sub Fatal(message As String)
    Public MustOverride Sub Fatal(message As String, e As Exception)
    Public MustOverride Sub Fatal(message As String, ParamArray args() As Object)
    Public MustOverride Sub Fatal(message As String, userId As String, transId As String)
    Public MustOverride Sub Fatal(message As String, userId As String, transId As String, DeviceID As String)
    Public MustOverride Sub Fatal(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Runs once, before the first use of this type or of any derived handler. ConfigureAndWatch
    ''' also reloads the settings whenever that file later changes. Configure() reads the log4net
    ''' section of the application's configuration file.
    ''' </summary>
    Shared Sub New()
        Try
            Dim logConfig As String = ConfigHandler.GetConfigValue(Of String)("LoggingConfigPath")

            If Not String.IsNullOrEmpty(logConfig) AndAlso File.Exists(logConfig) Then
                XmlConfigurator.ConfigureAndWatch(New FileInfo(logConfig))
            Else
                XmlConfigurator.Configure()
            End If
        Catch
            XmlConfigurator.Configure()
        End Try
    End Sub

    ''' <summary>
    ''' Each Is...Enabled property dereferences Log, so reading one before SetCurrentLogger throws a
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property IsDebugEnabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return Log.IsDebugEnabled()
        End Get
    End Property

    Public ReadOnly Property IsErrorEnabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return Log.IsErrorEnabled()
        End Get
    End Property

    Public ReadOnly Property IsFatalEnabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return Log.IsFatalEnabled()
        End Get
    End Property

    Public ReadOnly Property IsInfoEnabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return Log.IsInfoEnabled()
        End Get
    End Property

    Public ReadOnly Property IsWarnEnabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return Log.IsWarnEnabled()
        End Get
    End Property


    Protected Property Log() As ILog
        <DebuggerStepThrough()>
        Get
            Return _log
        End Get
        <DebuggerStepThrough()>
        Set(value As ILog)
            _log = value
        End Set
    End Property

    ''' <summary>
    ''' log4net returns the same logger for the same name, so handlers bound to one type share its
    ''' level and appenders; this overload names the logger after the type's full name.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Overridable Sub SetCurrentLogger(logType As Type)
        Log = LogManager.GetLogger(logType)
    End Sub

    <DebuggerStepThrough()>
    Public Overridable Sub SetCurrentLogger(logName As String)
        Log = LogManager.GetLogger(logName)
    End Sub

    ''' <summary>
    ''' ThreadContext values are seen only by messages logged on the calling thread, so a value set
    ''' on one thread does not appear in another thread's lines; assigning an existing name replaces
    ''' its value.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Sub AddThreadProperty(propertyName As String, propertyValue As String)
        log4net.ThreadContext.Properties(propertyName) = propertyValue
    End Sub

    ''' <summary>
    ''' GlobalContext is shared by every thread, so the value appears on all later messages until it
    ''' is overwritten.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Sub AddGlobalProperty(propertyName As String, propertyValue As String)
        log4net.GlobalContext.Properties(propertyName) = propertyValue
    End Sub

    ''' <summary>
    ''' Reloads log4net from the application configuration file, which can override settings that
    ''' were loaded from the LoggingConfigPath file.
    ''' </summary>
    <DebuggerStepThrough()>
    Protected Sub Configure()
        log4net.Config.XmlConfigurator.Configure()
    End Sub


End Class
