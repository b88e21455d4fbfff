' Client for a remote SOAP service with five operations: Lookup, RateRequest, CheckIn, CheckInOut
' and CheckOut. Each sends a username and password, vendor, garage and operator identifiers, one
' or two dates and a barcode, and returns the service's reply as a string. Every operation has a
' blocking form that calls Invoke and two asynchronous overloads that call InvokeAsync with a
' callback for that operation. The callback wraps the completion data in one of the event-argument
' classes further down and raises the matching event. The endpoint comes from application
' settings, and a private flag lets the Url setter undo default credentials that were switched on
' automatically for localhost.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkonectWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ParkonectWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class ParkonectWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One reusable callback per operation, created on that operation's first asynchronous
        ''' call; the five fields are independent of one another.
        ''' </summary>
        Private LookupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RateRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckInOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckInOutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckOutOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor switched credentials on for a localhost endpoint; any
        ''' public assignment to UseDefaultCredentials, or a non-local URL at construction, sets it
        ''' True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Loads the endpoint from application settings, then enables default credentials only when
        ''' the endpoint is localhost on port 1024 or above.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.ZenlaFen.WELMEZA.My.MySettings.Default.WELMEZA_ParkonectWS_ParkonectWS
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must run after the line above, whose shadowed setter sets the flag to True;
                ' clearing it marks the credentials as automatic.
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
                ' Example: with credentials enabled automatically for localhost:5000, assigning a
                ' remote host turns them off before the new URL is stored. Assigning
                ' localhost:6000 keeps them. After any explicit UseDefaultCredentials assignment,
                ' nothing here changes them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Uses the base property so the shadowed setter does not flip the flag to
                    ' True.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller chose the value.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the matching On...OperationCompleted method, never from the blocking calls;
        ''' handlers read Result, Error, Cancelled and UserState from the arguments.
        ''' </summary>
        Public Event LookupCompleted As LookupCompletedEventHandler
        
        Public Event RateRequestCompleted As RateRequestCompletedEventHandler
        
        Public Event CheckInCompleted As CheckInCompletedEventHandler
        
        Public Event CheckInOutCompleted As CheckInOutCompletedEventHandler
        
        Public Event CheckOutCompleted As CheckOutCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and the document/literal wrapped style fixed here must match what the
        ''' service expects for this operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Lookup", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Lookup(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String) As String
            ' Invoke serializes the array by position against this method's parameters, so the
            ' array order must follow the signature exactly; the credentials travel as ordinary
            ' message arguments.
            Dim results() As Object = Me.Invoke("Lookup", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode})
            ' The first element is the deserialized return value; Option Strict Off allows the
            ' late conversion to String.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LookupAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String)
            ' The short overload passes Nothing as userState; the full overload below does the
            ' work.
            Me.LookupAsync(Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back in the event arguments and is the key CancelAsync uses to find this
        ''' call.
        ''' </summary>
        Public Overloads Sub LookupAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String, ByVal userState As Object)
            If (Me.LookupOperationCompleted Is Nothing) Then
                Me.LookupOperationCompleted = AddressOf Me.OnLookupOperationCompleted
            End If
            ' Returns at once; the reply arrives later through OnLookupOperationCompleted instead
            ' of as a return value.
            Me.InvokeAsync("Lookup", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode}, Me.LookupOperationCompleted, userState)
        End Sub
        
        Private Sub OnLookupOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field; with no handlers attached, the result and
            ' any error are dropped without being raised.
            If (Not (Me.LookupCompletedEvent) Is Nothing) Then
                ' InvokeAsync passes an InvokeCompletedEventArgs to its callback, so this cast
                ' holds for calls started above.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is handed over unread, so a failed call surfaces only when a handler
                ' reads Result.
                RaiseEvent LookupCompleted(Me, New LookupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RateRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RateRequest(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String) As String
            ' Sends the same eight values in the same order as Lookup and differs only in the
            ' operation name, so mixing up the two calls compiles without complaint.
            Dim results() As Object = Me.Invoke("RateRequest", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RateRequestAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String)
            Me.RateRequestAsync(Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode, Nothing)
        End Sub
        
        Public Overloads Sub RateRequestAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String, ByVal userState As Object)
            If (Me.RateRequestOperationCompleted Is Nothing) Then
                Me.RateRequestOperationCompleted = AddressOf Me.OnRateRequestOperationCompleted
            End If
            Me.InvokeAsync("RateRequest", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode}, Me.RateRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnRateRequestOperationCompleted(ByVal arg As Object)
            ' Same pattern as the Lookup handler: no subscribers means the completion is
            ' discarded.
            If (Not (Me.RateRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RateRequestCompleted(Me, New RateRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckIn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckIn(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal Barcode As String) As String
            ' Seven arguments: StartDate but no EndDate, so the array is one element shorter than
            ' Lookup's and the dates sit at a different position than in CheckOut.
            Dim results() As Object = Me.Invoke("CheckIn", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, Barcode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CheckInAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal Barcode As String)
            Me.CheckInAsync(Username, Password, VendorID, GarageID, OperatorID, StartDate, Barcode, Nothing)
        End Sub
        
        Public Overloads Sub CheckInAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal Barcode As String, ByVal userState As Object)
            If (Me.CheckInOperationCompleted Is Nothing) Then
                Me.CheckInOperationCompleted = AddressOf Me.OnCheckInOperationCompleted
            End If
            Me.InvokeAsync("CheckIn", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, Barcode}, Me.CheckInOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckInOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckInCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckInCompleted(Me, New CheckInCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckInOut", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckInOut(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String) As String
            ' Carries both dates, in the same eight-argument layout as Lookup and RateRequest.
            Dim results() As Object = Me.Invoke("CheckInOut", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CheckInOutAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String)
            Me.CheckInOutAsync(Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode, Nothing)
        End Sub
        
        Public Overloads Sub CheckInOutAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal Barcode As String, ByVal userState As Object)
            If (Me.CheckInOutOperationCompleted Is Nothing) Then
                Me.CheckInOutOperationCompleted = AddressOf Me.OnCheckInOutOperationCompleted
            End If
            Me.InvokeAsync("CheckInOut", New Object() {Username, Password, VendorID, GarageID, OperatorID, StartDate, EndDate, Barcode}, Me.CheckInOutOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckInOutOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckInOutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckInOutCompleted(Me, New CheckInOutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckOut", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckOut(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal EndDate As Date, ByVal Barcode As String) As String
            ' Mirrors CheckIn, with EndDate in place of StartDate as the sixth element.
            Dim results() As Object = Me.Invoke("CheckOut", New Object() {Username, Password, VendorID, GarageID, OperatorID, EndDate, Barcode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CheckOutAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal EndDate As Date, ByVal Barcode As String)
            Me.CheckOutAsync(Username, Password, VendorID, GarageID, OperatorID, EndDate, Barcode, Nothing)
        End Sub
        
        Public Overloads Sub CheckOutAsync(ByVal Username As String, ByVal Password As String, ByVal VendorID As Integer, ByVal GarageID As Integer, _
                    ByVal OperatorID As String, ByVal EndDate As Date, ByVal Barcode As String, ByVal userState As Object)
            If (Me.CheckOutOperationCompleted Is Nothing) Then
                Me.CheckOutOperationCompleted = AddressOf Me.OnCheckOutOperationCompleted
            End If
            Me.InvokeAsync("CheckOut", New Object() {Username, Password, VendorID, GarageID, OperatorID, EndDate, Barcode}, Me.CheckOutOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckOutOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckOutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckOutCompleted(Me, New CheckOutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call that was started with this
        ''' same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' True only for localhost on port 1024 or above. Nothing returns False, and a string that
        ''' is not an absolute URI makes the Uri constructor throw. Example: localhost:5000 gives
        ''' True, localhost on port 80 gives False, and LOCALHOST matches because case is ignored.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions are required: localhost on a port below 1024, or any other host on
            ' any port, yields False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries one Lookup completion. The base class holds the error, the cancellation flag and
    ''' userState, while results keeps the raw array from InvokeAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LookupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The full result array from the call; only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the completion handler above, builds it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws instead of returning when the call failed or was cancelled: a stored
                ' error comes wrapped in a TargetInvocationException, and a cancellation raises an
                ' InvalidOperationException. Handlers should test Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is the service's string reply and is reached only after the check
                ' above passes.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same layout as LookupCompletedEventArgs, built by OnRateRequestOperationCompleted; Result
    ''' returns the RateRequest reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RateRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same layout, built by OnCheckInOperationCompleted for the CheckIn operation of this service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckInCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same layout, built by OnCheckInOutOperationCompleted; Result returns the CheckInOut reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckInOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same layout, built by OnCheckOutOperationCompleted; Result returns the CheckOut reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
