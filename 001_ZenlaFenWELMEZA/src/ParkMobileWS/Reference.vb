' Wraps three SOAP operations in a SoapHttpClientProtocol client, offering a blocking form and an
' event-based asynchronous form of each, plus the Reservation and AtomFeedItem data shapes and the
' CompletedEventArgs types that deliver asynchronous results. Synchronous calls pass an argument
' array to Invoke and cast the returned object array by position. Asynchronous calls go through
' InvokeAsync with a per-operation callback that is created once and reused; that callback raises
' the matching Completed event only when a handler is attached. The client also tracks whether
' UseDefaultCredentials was set by a caller. Moving Url away from a localhost endpoint can then
' switch default credentials off without overriding a caller's explicit choice.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ParkMobileWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ParkMobileWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ParkMobileWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion delegate per operation, each left Nothing until the first asynchronous
        ''' call of that operation creates it.
        ''' </summary>
        Private ReceiveReservationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PushEntryExitDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GrabAtomFeedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has set UseDefaultCredentials, or when the initial Url was not a
        ''' local endpoint. While it is False, the Url setter may clear default credentials on its
        ''' own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings. Default credentials are then switched on
        ''' only for a localhost endpoint on port 1024 or above, and that automatic choice is
        ''' recorded as not explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.ZenlaFen.WELMEZA.My.MySettings.Default.WELMEZA_ParkMobileWS_ParkMobileWS
            ' Example: a localhost URL on port 8080 passes the check, while the same host on
            ' default port 80 does not and falls to the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because the shadowed UseDefaultCredentials setter
                ' just set the flag to True; resetting it marks the choice as automatic so a later
                ' Url change may undo it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, credentials keep the base default, and the flag is set
                ' so later Url changes leave them alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a change of endpoint can also adjust credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current endpoint is local, credentials were
                ' set automatically, and the new endpoint is not local. Example: moving from
                ' localhost:8080 to a remote host clears default credentials, while moving between
                ' two localhost ports of 1024 or above leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so the flag stays False; going through Me would mark
                    ' the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned only after the check, because the check needs the old value still held
                ' in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even of the current value, counts as explicit and turns off the
                ' automatic reset in the Url setter for the life of this instance.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callback, which InvokeAsync posts through the synchronization
        ''' context that was current when the call started.
        ''' </summary>
        Public Event ReceiveReservationCompleted As ReceiveReservationCompletedEventHandler
        
        Public Event PushEntryExitDataCompleted As PushEntryExitDataCompletedEventHandler
        
        Public Event GrabAtomFeedCompleted As GrabAtomFeedCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReceiveReservation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReceiveReservation(ByVal Reservation As Reservation) As Boolean
            ' Arguments are packed in the operation's parameter order; the response array holds
            ' the return value at index 0.
            Dim results() As Object = Me.Invoke("ReceiveReservation", New Object() {Reservation})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload without user state; handlers then see Nothing in UserState.
        ''' </summary>
        Public Overloads Sub ReceiveReservationAsync(ByVal Reservation As Reservation)
            Me.ReceiveReservationAsync(Reservation, Nothing)
        End Sub
        
        Public Overloads Sub ReceiveReservationAsync(ByVal Reservation As Reservation, ByVal userState As Object)
            ' Creates the delegate lazily and reuses it for every later call of this operation.
            If (Me.ReceiveReservationOperationCompleted Is Nothing) Then
                Me.ReceiveReservationOperationCompleted = AddressOf Me.OnReceiveReservationOperationCompleted
            End If
            ' Returns at once; the outcome, including any error, arrives through
            ' OnReceiveReservationOperationCompleted rather than as an exception here.
            Me.InvokeAsync("ReceiveReservation", New Object() {Reservation}, Me.ReceiveReservationOperationCompleted, userState)
        End Sub
        
        Private Sub OnReceiveReservationOperationCompleted(ByVal arg As Object)
            ' ReceiveReservationCompletedEvent is the hidden backing field VB creates for the
            ' event. With no handler attached, no event arguments are built and the call's outcome
            ' is dropped.
            If (Not (Me.ReceiveReservationCompletedEvent) Is Nothing) Then
                ' arg is the InvokeCompletedEventArgs that InvokeAsync passes to its callback,
                ' carrying results, error, cancel flag and user state.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReceiveReservationCompleted(Me, New ReceiveReservationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PushEntryExitData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PushEntryExitData(ByVal barcode As String, ByVal strEvent As String, ByVal timestamp As Date, ByRef sMessage As String, ByVal ConnectionString As String) As Boolean
            ' sMessage is ByRef: its incoming value is sent as a parameter, and the service's
            ' outgoing value comes back as the second response element.
            Dim results() As Object = Me.Invoke("PushEntryExitData", New Object() {barcode, strEvent, timestamp, sMessage, ConnectionString})
            ' Overwrites the caller's variable with results(1); results(0) is the Boolean status
            ' returned below.
            sMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking form, sMessage is ByVal here; the returned message is read from
        ''' PushEntryExitDataCompletedEventArgs.sMessage instead.
        ''' </summary>
        Public Overloads Sub PushEntryExitDataAsync(ByVal barcode As String, ByVal strEvent As String, ByVal timestamp As Date, ByVal sMessage As String, ByVal ConnectionString As String)
            Me.PushEntryExitDataAsync(barcode, strEvent, timestamp, sMessage, ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub PushEntryExitDataAsync(ByVal barcode As String, ByVal strEvent As String, ByVal timestamp As Date, ByVal sMessage As String, ByVal ConnectionString As String, ByVal userState As Object)
            ' Same lazy, single delegate creation as for ReceiveReservation.
            If (Me.PushEntryExitDataOperationCompleted Is Nothing) Then
                Me.PushEntryExitDataOperationCompleted = AddressOf Me.OnPushEntryExitDataOperationCompleted
            End If
            Me.InvokeAsync("PushEntryExitData", New Object() {barcode, strEvent, timestamp, sMessage, ConnectionString}, Me.PushEntryExitDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnPushEntryExitDataOperationCompleted(ByVal arg As Object)
            ' Same pattern as the reservation callback: nothing is raised unless a handler is
            ' attached.
            If (Not (Me.PushEntryExitDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PushEntryExitDataCompleted(Me, New PushEntryExitDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GrabAtomFeed", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GrabAtomFeed(ByVal sStartDate As String, ByVal sEndDate As String, ByVal ConnectionString As String) As AtomFeedItem()
            ' The start and end dates are passed as strings, with no parsing or checking here;
            ' their format is whatever the caller supplies.
            Dim results() As Object = Me.Invoke("GrabAtomFeed", New Object() {sStartDate, sEndDate, ConnectionString})
            ' The feed arrives as an AtomFeedItem array built by XmlSerializer from the reply.
            Return CType(results(0),AtomFeedItem())
        End Function
        
        Public Overloads Sub GrabAtomFeedAsync(ByVal sStartDate As String, ByVal sEndDate As String, ByVal ConnectionString As String)
            Me.GrabAtomFeedAsync(sStartDate, sEndDate, ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub GrabAtomFeedAsync(ByVal sStartDate As String, ByVal sEndDate As String, ByVal ConnectionString As String, ByVal userState As Object)
            If (Me.GrabAtomFeedOperationCompleted Is Nothing) Then
                Me.GrabAtomFeedOperationCompleted = AddressOf Me.OnGrabAtomFeedOperationCompleted
            End If
            Me.InvokeAsync("GrabAtomFeed", New Object() {sStartDate, sEndDate, ConnectionString}, Me.GrabAtomFeedOperationCompleted, userState)
        End Sub
        
        Private Sub OnGrabAtomFeedOperationCompleted(ByVal arg As Object)
            ' Same handler check as the other two callbacks.
            If (Not (Me.GrabAtomFeedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GrabAtomFeedCompleted(Me, New GrabAtomFeedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call started with
        ''' this userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for the host localhost on port 1024 or above; anything else, including
        ''' Nothing, counts as remote.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw
            ' UriFormatException, which propagates to the constructor or Url setter that called
            ' this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, so LOCALHOST matches; a numeric loopback address
            ' does not, because only the host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Reservation
        
        ''' <summary>
        ''' Every field, dates and price included, is a String, so values travel in whatever text
        ''' form the caller supplies, with no conversion in this class.
        ''' </summary>
        Private tktLocationIdField As String
        
        Private tktBarcodeField As String
        
        Private tktStartDatetimeField As String
        
        Private tktEndDatetimeField As String
        
        Private tktLotIdField As String
        
        Private tktLastModifiedField As String
        
        Private tktVehiclePlateField As String
        
        Private tktCustomFieldField As String
        
        Private tktPriceField As String
        
        Public Property tktLocationId() As String
            Get
                Return Me.tktLocationIdField
            End Get
            Set
                Me.tktLocationIdField = value
            End Set
        End Property
        
        Public Property tktBarcode() As String
            Get
                Return Me.tktBarcodeField
            End Get
            Set
                Me.tktBarcodeField = value
            End Set
        End Property
        
        Public Property tktStartDatetime() As String
            Get
                Return Me.tktStartDatetimeField
            End Get
            Set
                Me.tktStartDatetimeField = value
            End Set
        End Property
        
        Public Property tktEndDatetime() As String
            Get
                Return Me.tktEndDatetimeField
            End Get
            Set
                Me.tktEndDatetimeField = value
            End Set
        End Property
        
        Public Property tktLotId() As String
            Get
                Return Me.tktLotIdField
            End Get
            Set
                Me.tktLotIdField = value
            End Set
        End Property
        
        Public Property tktLastModified() As String
            Get
                Return Me.tktLastModifiedField
            End Get
            Set
                Me.tktLastModifiedField = value
            End Set
        End Property
        
        Public Property tktVehiclePlate() As String
            Get
                Return Me.tktVehiclePlateField
            End Get
            Set
                Me.tktVehiclePlateField = value
            End Set
        End Property
        
        Public Property tktCustomField() As String
            Get
                Return Me.tktCustomFieldField
            End Get
            Set
                Me.tktCustomFieldField = value
            End Set
        End Property
        
        Public Property tktPrice() As String
            Get
                Return Me.tktPriceField
            End Get
            Set
                Me.tktPriceField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class AtomFeedItem
        
        ''' <summary>
        ''' All feed fields arrive as text, so values such as entryDate and exitDate need parsing by
        ''' the caller before date arithmetic.
        ''' </summary>
        Private statusField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private entryDateField As String
        
        Private exitDateField As String
        
        Private facilityIdField As String
        
        Private orderIdField As String
        
        Private barcodeField As String
        
        Private permitValueField As String
        
        Private licenseField As String
        
        Private rateTypeField As String
        
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        Public Property entryDate() As String
            Get
                Return Me.entryDateField
            End Get
            Set
                Me.entryDateField = value
            End Set
        End Property
        
        Public Property exitDate() As String
            Get
                Return Me.exitDateField
            End Get
            Set
                Me.exitDateField = value
            End Set
        End Property
        
        Public Property facilityId() As String
            Get
                Return Me.facilityIdField
            End Get
            Set
                Me.facilityIdField = value
            End Set
        End Property
        
        Public Property orderId() As String
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property
        
        Public Property barcode() As String
            Get
                Return Me.barcodeField
            End Get
            Set
                Me.barcodeField = value
            End Set
        End Property
        
        Public Property permitValue() As String
            Get
                Return Me.permitValueField
            End Get
            Set
                Me.permitValueField = value
            End Set
        End Property
        
        Public Property license() As String
            Get
                Return Me.licenseField
            End Get
            Set
                Me.licenseField = value
            End Set
        End Property
        
        Public Property rateType() As String
            Get
                Return Me.rateTypeField
            End Get
            Set
                Me.rateTypeField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReceiveReservationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values; index 0 holds the Boolean reply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws for a failed or cancelled call before the boxed Boolean is unboxed.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PushEntryExitDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Result and sMessage each call RaiseExceptionIfNecessary, so reading either one
                ' after a failed or cancelled call throws.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 1 carries the outgoing value of the ByRef sMessage parameter, matching
                ' what the blocking PushEntryExitData writes back.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GrabAtomFeedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AtomFeedItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same array cast as GrabAtomFeed; the array is not copied.
                Return CType(Me.results(0),AtomFeedItem())
            End Get
        End Property
    End Class
End Namespace
