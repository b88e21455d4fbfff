' Client for a remote SOAP service with two operations, DoReservation and CheckIn. Each operation
' can be called in a blocking form through Invoke or in an asynchronous form through InvokeAsync,
' which reports back through a completion event. The endpoint URL is read from application
' settings when the object is built. A private flag records whether default credentials were
' chosen by the caller or switched on automatically because the URL points at localhost on a high
' port. The Url setter reads that flag to drop automatically enabled credentials when the endpoint
' moves off localhost.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkWhizWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ParkWhizWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ParkWhizWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback passed to InvokeAsync for DoReservation; it stays Nothing until the first
        ''' asynchronous call creates it, and every later call reuses it.
        ''' </summary>
        Private DoReservationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckInOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor switched credentials on for a localhost endpoint; a
        ''' public assignment to UseDefaultCredentials or a non-local URL at construction makes it
        ''' True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = Global.ZenlaFen.WELMEZA.My.MySettings.Default.WELMEZA_ParkWhizWS_ParkWhizWS
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the line above, because the shadowed setter just set the flag to
                ' True; clearing it marks the credentials as automatic so the Url setter may later
                ' turn them off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are turned off only when three things hold: the current URL is
                ' local, credentials were enabled automatically, and the new URL is not local.
                ' Example: moving from localhost on port 8080 to another host clears them, while
                ' any move after the caller set UseDefaultCredentials leaves them as set.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, even of the value already in place, stops the Url
                ' setter from changing credentials afterward.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event DoReservationCompleted As DoReservationCompletedEventHandler
        
        Public Event CheckInCompleted As CheckInCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DoReservation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DoReservation(ByVal ConnectionString As String) As Reservation
            ' Invoke maps the array to the parameters by position, so its order must match the
            ' signature; results(0) holds the deserialized return value.
            Dim results() As Object = Me.Invoke("DoReservation", New Object() {ConnectionString})
            Return CType(results(0),Reservation)
        End Function
        
        Public Overloads Sub DoReservationAsync(ByVal ConnectionString As String)
            Me.DoReservationAsync(ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub DoReservationAsync(ByVal ConnectionString As String, ByVal userState As Object)
            If (Me.DoReservationOperationCompleted Is Nothing) Then
                Me.DoReservationOperationCompleted = AddressOf Me.OnDoReservationOperationCompleted
            End If
            Me.InvokeAsync("DoReservation", New Object() {ConnectionString}, Me.DoReservationOperationCompleted, userState)
        End Sub
        
        Private Sub OnDoReservationOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field; with no handlers attached, the completion is
            ' dropped, including any error.
            If (Not (Me.DoReservationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DoReservationCompleted(Me, New DoReservationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckIn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckIn(ByVal ReservationID As String, ByVal strEvent As String, Byval ConnectionString as String) As Boolean
            Dim results() As Object = Me.Invoke("CheckIn", New Object() {ReservationID, strEvent,ConnectionString})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckInAsync(ByVal ReservationID As String, ByVal strEvent As String, Byval ConnectionString As String)
            Me.CheckInAsync(ReservationID, strEvent,ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub CheckInAsync(ByVal ReservationID As String, ByVal strEvent As String,Byval ConnectionString As String, ByVal userState As Object)
            If (Me.CheckInOperationCompleted Is Nothing) Then
                Me.CheckInOperationCompleted = AddressOf Me.OnCheckInOperationCompleted
            End If
            Me.InvokeAsync("CheckIn", New Object() {ReservationID, strEvent,ConnectionString}, Me.CheckInOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckInOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckInCompleted(Me, New CheckInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call that was started
        ''' with this same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True for localhost on port 1024 or above. Nothing returns False, and a string
        ''' that is not an absolute URI makes the Uri constructor throw. Example: localhost:8080
        ''' gives True, localhost on the default HTTP port 80 gives False, and LOCALHOST also
        ''' matches because case is ignored.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
