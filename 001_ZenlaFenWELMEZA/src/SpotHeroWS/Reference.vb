' Wraps a SOAP web service for client code. The main class inherits SoapHttpClientProtocol, so
' each public method packs its arguments into an object array and hands it to Invoke or
' InvokeAsync by operation name; the reply comes back as an object array whose first element is
' the result. Each of the three operations has a blocking form and an event-based asynchronous
' form, and the asynchronous form's callback wraps the base class's InvokeCompletedEventArgs in a
' typed EventArgs class. Reservation and AtomFeedItem are plain string-property types that
' XmlSerializer maps to and from the message bodies. The endpoint comes from application settings,
' and the shadowed Url and UseDefaultCredentials properties share one flag that decides whether
' default credentials are dropped when the URL moves off a local host.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SpotHeroWS
    
    ''' <summary>
    ''' The binding name and namespace in these attributes feed the SOAP action and element
    ''' namespaces, so they must match the service description for calls to be recognised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SpotHeroWSSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class SpotHeroWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks are SendOrPostCallback delegates, which the base class posts
        ''' through the synchronization context of the thread that started the call. Each one is
        ''' created on the first asynchronous call of its operation and then reused.
        ''' </summary>
        Private ReceiveReservationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PushEntryExitDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GrabAtomFeedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False means the caller has not chosen UseDefaultCredentials itself, which lets the Url
        ''' setter switch default credentials off on a move from a local host to a remote one. Any
        ''' assignment through the shadowed UseDefaultCredentials property sets it True for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint is read from the application's settings, so changing the address needs
            ' no code change.
            Me.Url = My.MySettings.Default.WELMEZA_SpotHeroWS_SpotHeroWS
            ' A local endpoint (localhost on port 1024 or above) gets default credentials. The
            ' public setter marks the flag True, so the reset to False must follow it to record
            ' that this choice was automatic rather than the caller's.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is True from the start, so later Url changes
                ' never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base property so a change of address can drop default credentials. Example:
        ''' built against a localhost URL on port 8080 (credentials on, flag False), then set to a
        ''' remote host on port 80; all three tests pass and credentials are switched off. It writes
        ''' MyBase.UseDefaultCredentials directly so the flag stays False.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any caller assignment, True or False, marks the choice as explicit, after which Url
        ''' changes leave it alone.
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
        
        Public Event ReceiveReservationCompleted As ReceiveReservationCompletedEventHandler
        
        Public Event PushEntryExitDataCompleted As PushEntryExitDataCompletedEventHandler
        
        Public Event GrabAtomFeedCompleted As GrabAtomFeedCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the operation name becomes the wrapper element and the
        ''' parameter name Reservation its child element, so renaming a parameter changes the
        ''' message on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReceiveReservation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReceiveReservation(ByVal Reservation As Reservation) As Boolean
            ' Index 0 of the returned array is the operation's return value. A SOAP fault from the
            ' service surfaces as an exception thrown by Invoke, not as a False result.
            Dim results() As Object = Me.Invoke("ReceiveReservation", New Object() {Reservation})
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload with no userState, so the completion event reports UserState as Nothing.
        ''' </summary>
        Public Overloads Sub ReceiveReservationAsync(ByVal Reservation As Reservation)
            Me.ReceiveReservationAsync(Reservation, Nothing)
        End Sub
        
        Public Overloads Sub ReceiveReservationAsync(ByVal Reservation As Reservation, ByVal userState As Object)
            ' Lazy creation keeps a single delegate per operation across all asynchronous calls.
            If (Me.ReceiveReservationOperationCompleted Is Nothing) Then
                Me.ReceiveReservationOperationCompleted = AddressOf Me.OnReceiveReservationOperationCompleted
            End If
            ' Returns at once; the outcome arrives later through ReceiveReservationCompleted.
            ' userState identifies this call both to the event handler and to CancelAsync.
            Me.InvokeAsync("ReceiveReservation", New Object() {Reservation}, Me.ReceiveReservationOperationCompleted, userState)
        End Sub
        
        Private Sub OnReceiveReservationOperationCompleted(ByVal arg As Object)
            ' ReceiveReservationCompletedEvent is the hidden delegate field VB creates for the
            ' event; with no subscribers the outcome, including any error, is discarded.
            If (Not (Me.ReceiveReservationCompletedEvent) Is Nothing) Then
                ' Results may be Nothing when Error is set; the typed Result property guards
                ' against reading it in that case.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReceiveReservationCompleted(Me, New ReceiveReservationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PushEntryExitData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PushEntryExitData(ByVal reservationnumber As String, ByVal strEvent As String, ByVal timestamp As Date, ByVal overage_charge As String, ByVal duration As Integer, ByVal ConnectionString As String) As Boolean
            ' Arguments are sent in declared order under their parameter names; timestamp is
            ' serialized as an XML dateTime, while overage_charge travels as text exactly as
            ' given.
            Dim results() As Object = Me.Invoke("PushEntryExitData", New Object() {reservationnumber, strEvent, timestamp, overage_charge, duration, ConnectionString})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PushEntryExitDataAsync(ByVal reservationnumber As String, ByVal strEvent As String, ByVal timestamp As Date, ByVal overage_charge As String, ByVal duration As Integer, ByVal ConnectionString As String)
            Me.PushEntryExitDataAsync(reservationnumber, strEvent, timestamp, overage_charge, duration, ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub PushEntryExitDataAsync(ByVal reservationnumber As String, ByVal strEvent As String, ByVal timestamp As Date, ByVal overage_charge As String, ByVal duration As Integer, ByVal ConnectionString As String, ByVal userState As Object)
            If (Me.PushEntryExitDataOperationCompleted Is Nothing) Then
                Me.PushEntryExitDataOperationCompleted = AddressOf Me.OnPushEntryExitDataOperationCompleted
            End If
            ' Same argument array as the blocking call, with the cached callback and the caller's
            ' userState added.
            Me.InvokeAsync("PushEntryExitData", New Object() {reservationnumber, strEvent, timestamp, overage_charge, duration, ConnectionString}, Me.PushEntryExitDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnPushEntryExitDataOperationCompleted(ByVal arg As Object)
            ' Same dispatch as the reservation callback: no subscribers means no event.
            If (Not (Me.PushEntryExitDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PushEntryExitDataCompleted(Me, New PushEntryExitDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GrabAtomFeed", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GrabAtomFeed(ByVal basefacilityId As String, ByVal ConnectionString As String) As AtomFeedItem()
            ' The cast is to the array type, so each element is an AtomFeedItem that XmlSerializer
            ' built from the reply.
            Dim results() As Object = Me.Invoke("GrabAtomFeed", New Object() {basefacilityId, ConnectionString})
            Return CType(results(0),AtomFeedItem())
        End Function
        
        Public Overloads Sub GrabAtomFeedAsync(ByVal basefacilityId As String, ByVal ConnectionString As String)
            Me.GrabAtomFeedAsync(basefacilityId, ConnectionString, Nothing)
        End Sub
        
        Public Overloads Sub GrabAtomFeedAsync(ByVal basefacilityId As String, ByVal ConnectionString As String, ByVal userState As Object)
            If (Me.GrabAtomFeedOperationCompleted Is Nothing) Then
                Me.GrabAtomFeedOperationCompleted = AddressOf Me.OnGrabAtomFeedOperationCompleted
            End If
            ' Same asynchronous pattern as the other operations, keyed by the operation name.
            Me.InvokeAsync("GrabAtomFeed", New Object() {basefacilityId, ConnectionString}, Me.GrabAtomFeedOperationCompleted, userState)
        End Sub
        
        Private Sub OnGrabAtomFeedOperationCompleted(ByVal arg As Object)
            ' Same dispatch rule as the other callbacks.
            If (Not (Me.GrabAtomFeedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GrabAtomFeedCompleted(Me, New GrabAtomFeedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call started with the same userState; its completion
        ''' event then reports Cancelled, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which reaches the caller of the constructor or of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request payload for ReceiveReservation; XmlSerializer writes each public property as an
    ''' element of the same name, in declaration order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Reservation
        
        Private tktLocationIdField As String
        
        Private tktBarcodeField As String
        
        ''' <summary>
        ''' Start and end times are strings, so no date parsing or formatting happens on this side;
        ''' the text is sent exactly as assigned.
        ''' </summary>
        Private tktStartDatetimeField As String
        
        Private tktEndDatetimeField As String
        
        Private tktLotIdField As String
        
        Private tktLastModifiedField As String
        
        Private tktVehiclePlateField As String
        
        Private tktCustomFieldField As String
        
        ''' <summary>
        ''' Price is also text and is sent unchanged, with no numeric check.
        ''' </summary>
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
    
    ''' <summary>
    ''' One entry of the GrabAtomFeed reply; XmlSerializer fills each property from the element of
    ''' the same name, and an element absent from the reply leaves its property Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class AtomFeedItem
        
        Private statusField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        ''' <summary>
        ''' Entry and exit dates stay strings as received and must be parsed before any comparison
        ''' or arithmetic.
        ''' </summary>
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
    
    ''' <summary>
    ''' Carries the outcome of one asynchronous ReceiveReservation call; the constructor is Friend,
    ''' so instances come only from the client's completion callback.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReceiveReservationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws first if the call failed or was cancelled: a failure is rethrown wrapped
                ' in TargetInvocationException, a cancellation as InvalidOperationException, so
                ' results(0) is read only after success.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the reservation event arguments; Result is the Boolean the service returned
    ''' for the entry or exit push.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PushEntryExitDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Same guard as the reservation Result, so the results array is indexed only after
                ' success.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the outcome of one asynchronous GrabAtomFeed call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GrabAtomFeedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AtomFeedItem()
            Get
                ' On success returns the deserialized array itself; the cast does not copy it, so
                ' changes made by one handler are seen by any other.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AtomFeedItem())
            End Get
        End Property
    End Class
End Namespace
