Imports log4net.Core

''' <summary>
''' The concrete log4net handler: a named logger (for example "CVPS" or "BRAMEVEX"). The overloads with a
''' user, transaction, device and timing put those values into the thread context, where a log4net layout
''' can print them as %property{userId} and so on, and log the message at their level.
''' </summary>
Public Class LogHandler
    Inherits BaseLogHandler

    ''' <summary>
    ''' Stores the logger under this name through the base class; every overload writes through
    ''' Log.Logger, so that logger must be in place before any of them is called.
    ''' </summary>
    Public Sub New(name As String)
        SetCurrentLogger(name)
    End Sub

    ''' <summary>
    ''' Passes GetType(LogHandler) to log4net as the stack boundary, so a location layout reports
    ''' the code that called Debug, Info and the rest, not this class. A Nothing exception logs the
    ''' message alone.
    ''' </summary>
    Private Sub Write(level As Level, message As String, e As Exception)
        Log.Logger.Log(GetType(LogHandler), level, message, e)
    End Sub

    ''' <summary>
    ''' Checks the level before String.Format, so a disabled level costs no formatting. Only then
    ''' can a placeholder with no matching argument throw FormatException. Info("{0} of {1}", 3, 5)
    ''' logs "3 of 5".
    ''' </summary>
    Private Sub WriteFormat(level As Level, message As String, args() As Object)
        If Log.Logger.IsEnabledFor(level) Then Write(level, String.Format(message, args), Nothing)
    End Sub

    ''' <summary>
    ''' Hands all eight keys to AddThreadProperty on each call, giving the ones an overload lacks as
    ''' Nothing. The properties are set before Write, so the event written in the same call can
    ''' carry them. No level check is made, so the properties are set even when the level is off.
    ''' </summary>
    Private Sub WriteContext(level As Level, message As String, userId As String, transId As String, Optional DeviceID As String = Nothing, Optional MAC As String = Nothing, Optional ExecTimeSeconds As String = Nothing, Optional Method As String = Nothing, Optional BeginDateTime As String = Nothing, Optional EndDateTime As String = Nothing)
        AddThreadProperty("userId", userId)
        AddThreadProperty("transId", transId)
        AddThreadProperty("DeviceID", DeviceID)
        AddThreadProperty("MAC", MAC)
        AddThreadProperty("ExecTimeSeconds", ExecTimeSeconds)
        AddThreadProperty("Method", Method)
        AddThreadProperty("BeginDateTime", BeginDateTime)
        AddThreadProperty("EndDateTime", EndDateTime)
        Write(level, message, Nothing)
    End Sub

    Public Overrides Sub Debug(message As String)
        Write(Level.Debug, message, Nothing)
    End Sub
    ''' <summary>
    ''' The exception goes to log4net with the message, so the layout or appender can render its
    ''' details after the text.
    ''' </summary>
    Public Overrides Sub Debug(message As String, e As Exception)
        Write(Level.Debug, message, e)
    End Sub
    ''' <summary>
    ''' VB prefers a fitting non-ParamArray overload. Debug("m", "u", "t") therefore reaches the
    ''' userId/transId overload, not String.Format. Arguments that are not all strings, such as
    ''' Debug("m", 1, 2), come here.
    ''' </summary>
    Public Overrides Sub Debug(message As String, ParamArray args() As Object)
        WriteFormat(Level.Debug, message, args)
    End Sub
    ''' <summary>
    ''' Two strings after the message fill userId and transId. DeviceID through EndDateTime go to
    ''' WriteContext as Nothing.
    ''' </summary>
    Public Overrides Sub Debug(message As String, userId As String, transId As String)
        WriteContext(Level.Debug, message, userId, transId)
    End Sub
    ''' <summary>
    ''' Three strings after the message land here. The third string becomes DeviceID, not a format
    ''' argument.
    ''' </summary>
    Public Overrides Sub Debug(message As String, userId As String, transId As String, DeviceID As String)
        WriteContext(Level.Debug, message, userId, transId, DeviceID)
    End Sub
    ''' <summary>
    ''' All eight context values are passed positionally, so swapping two string arguments at a call
    ''' site compiles and logs them under the wrong keys.
    ''' </summary>
    Public Overrides Sub Debug(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
        WriteContext(Level.Debug, message, userId, transId, DeviceID, MAC, ExecTimeSeconds, Method, BeginDateTime, EndDateTime)
    End Sub

    Public Overrides Sub Info(message As String)
        Write(Level.Info, message, Nothing)
    End Sub
    Public Overrides Sub Info(message As String, e As Exception)
        Write(Level.Info, message, e)
    End Sub
    Public Overrides Sub Info(message As String, ParamArray args() As Object)
        WriteFormat(Level.Info, message, args)
    End Sub
    Public Overrides Sub Info(message As String, userId As String, transId As String)
        WriteContext(Level.Info, message, userId, transId)
    End Sub
    Public Overrides Sub Info(message As String, userId As String, transId As String, DeviceID As String)
        WriteContext(Level.Info, message, userId, transId, DeviceID)
    End Sub
    Public Overrides Sub Info(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
        WriteContext(Level.Info, message, userId, transId, DeviceID, MAC, ExecTimeSeconds, Method, BeginDateTime, EndDateTime)
    End Sub
    ''' <summary>
    ''' Info is the only level with this six-value overload. Method, BeginDateTime and EndDateTime
    ''' are passed as Nothing.
    ''' </summary>
    Public Overrides Sub Info(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String)
        WriteContext(Level.Info, message, userId, transId, DeviceID, MAC, ExecTimeSeconds)
    End Sub

    Public Overrides Sub Warn(message As String)
        Write(Level.Warn, message, Nothing)
    End Sub
    Public Overrides Sub Warn(message As String, e As Exception)
        Write(Level.Warn, message, e)
    End Sub
    Public Overrides Sub Warn(message As String, ParamArray args() As Object)
        WriteFormat(Level.Warn, message, args)
    End Sub
    Public Overrides Sub Warn(message As String, userId As String, transId As String)
        WriteContext(Level.Warn, message, userId, transId)
    End Sub
    Public Overrides Sub Warn(message As String, userId As String, transId As String, DeviceID As String)
        WriteContext(Level.Warn, message, userId, transId, DeviceID)
    End Sub
    Public Overrides Sub Warn(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
        WriteContext(Level.Warn, message, userId, transId, DeviceID, MAC, ExecTimeSeconds, Method, BeginDateTime, EndDateTime)
    End Sub

    ''' <summary>
    ''' Brackets are needed because Error is a Visual Basic keyword. The four-value overload here
    ''' comes before the three-value one, unlike the other levels; order has no effect on which
    ''' overload is chosen.
    ''' </summary>
    Public Overrides Sub [Error](message As String)
        Write(Level.Error, message, Nothing)
    End Sub
    Public Overrides Sub [Error](message As String, e As Exception)
        Write(Level.Error, message, e)
    End Sub
    Public Overrides Sub [Error](message As String, ParamArray args() As Object)
        WriteFormat(Level.Error, message, args)
    End Sub
    ''' <summary>
    ''' As with the other levels, Error("m", "u", "t", "d") binds here rather than to the ParamArray
    ''' overload.
    ''' </summary>
    Public Overrides Sub [Error](message As String, userId As String, transId As String, DeviceID As String)
        WriteContext(Level.Error, message, userId, transId, DeviceID)
    End Sub
    Public Overrides Sub [Error](message As String, userId As String, transId As String)
        WriteContext(Level.Error, message, userId, transId)
    End Sub
    Public Overrides Sub [Error](message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
        WriteContext(Level.Error, message, userId, transId, DeviceID, MAC, ExecTimeSeconds, Method, BeginDateTime, EndDateTime)
    End Sub

    ''' <summary>
    ''' Fatal follows the same pattern as the other levels: the plain and exception forms call
    ''' Write, the ParamArray form calls WriteFormat, and the context forms call WriteContext.
    ''' </summary>
    Public Overrides Sub Fatal(message As String)
        Write(Level.Fatal, message, Nothing)
    End Sub
    Public Overrides Sub Fatal(message As String, e As Exception)
        Write(Level.Fatal, message, e)
    End Sub
    Public Overrides Sub Fatal(message As String, ParamArray args() As Object)
        WriteFormat(Level.Fatal, message, args)
    End Sub
    Public Overrides Sub Fatal(message As String, userId As String, transId As String)
        WriteContext(Level.Fatal, message, userId, transId)
    End Sub
    Public Overrides Sub Fatal(message As String, userId As String, transId As String, DeviceID As String)
        WriteContext(Level.Fatal, message, userId, transId, DeviceID)
    End Sub
    ''' <summary>
    ''' The last overload sets the same eight properties as the Debug, Info, Warn and Error
    ''' nine-value forms, so a layout reads them under identical names at every level.
    ''' </summary>
    Public Overrides Sub Fatal(message As String, userId As String, transId As String, DeviceID As String, MAC As String, ExecTimeSeconds As String, Method As String, BeginDateTime As String, EndDateTime As String)
        WriteContext(Level.Fatal, message, userId, transId, DeviceID, MAC, ExecTimeSeconds, Method, BeginDateTime, EndDateTime)
    End Sub

End Class
