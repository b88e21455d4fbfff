Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TransactionPublishingService
    
    ''' <summary>
    ''' Client proxy for the transaction publishing service. XmlInclude registers BaseResponse with
    ''' the serializer, so response types derived from it can be read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BasicHttpBinding_ITransactionPublishingService", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseResponse))>  _
    Public Class TransactionPublishingService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for PublishTransactionAsync. It starts as Nothing and is
        ''' created on the first asynchronous call, then reused for every later call.
        ''' </summary>
        Private PublishTransactionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the completion callback for VoidTransactionAsync. Like the publish callback, it is
        ''' created on the first asynchronous call and reused afterwards.
        ''' </summary>
        Private VoidTransactionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor's own localhost choice of default credentials stands.
        ''' Once the caller sets UseDefaultCredentials, or the starting address is not localhost, it
        ''' is True, and changing Url never resets credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter below, not straight to the
            ' base property. A malformed configured address therefore throws from
            ' IsLocalFileSystemWebService and fails construction.
            Me.Url = My.MySettings.Default.WELMEZA_TransactionPublishingService_TransactionPublishingService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving the proxy away from a localhost address can undo the
        ''' default credentials the constructor turned on.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. Example: the old address is localhost on port
                ' 8080, the flag is False, and the new host is remote, so credentials are reset.
                ' If the caller had set UseDefaultCredentials, the flag is True and they are kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller chose a value, so the Url
        ''' setter stops overriding it.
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
        
        Public Event PublishTransactionCompleted As PublishTransactionCompletedEventHandler
        
        Public Event VoidTransactionCompleted As VoidTransactionCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action includes the service contract name. It must match the service's action
        ''' exactly or the call is rejected.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ITransactionPublishingService/PublishTransaction", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PublishTransaction(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal request As PublishTransactionRequest) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> PublishTransactionResponse
            ' Invoke sends the request synchronously and blocks until the reply arrives. A SOAP
            ' fault or transport failure is thrown here as an exception, not returned.
            Dim results() As Object = Me.Invoke("PublishTransaction", New Object() {request})
            ' The cast yields Nothing if the service returned a nil response, so callers must
            ' handle a missing response object.
            Return CType(results(0),PublishTransactionResponse)
        End Function
        
        Public Overloads Sub PublishTransactionAsync(ByVal request As PublishTransactionRequest)
            Me.PublishTransactionAsync(request, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is passed through to the completed event and is the key CancelAsync uses to
        ''' cancel this call.
        ''' </summary>
        Public Overloads Sub PublishTransactionAsync(ByVal request As PublishTransactionRequest, ByVal userState As Object)
            If (Me.PublishTransactionOperationCompleted Is Nothing) Then
                Me.PublishTransactionOperationCompleted = AddressOf Me.OnPublishTransactionOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call ends, the stored callback is invoked with
            ' an InvokeCompletedEventArgs.
            Me.InvokeAsync("PublishTransaction", New Object() {request}, Me.PublishTransactionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPublishTransactionOperationCompleted(ByVal arg As Object)
            ' PublishTransactionCompletedEvent is the event's backing delegate. It is Nothing when
            ' no handler is attached, and then the result is dropped silently, including any
            ' error.
            If (Not (Me.PublishTransactionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failure does not throw here. It is carried in invokeArgs.Error, so handlers
                ' must check Error and Cancelled before using the result.
                RaiseEvent PublishTransactionCompleted(Me, New PublishTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the same wrapped, literal SOAP binding as PublishTransaction. Only the action
        ''' and the element names differ, and both must match the service exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ITransactionPublishingService/VoidTransaction", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VoidTransaction(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal request As VoidTransactionRequest) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> VoidTransactionResponse
            ' As with PublishTransaction, a nil response element gives Nothing, and faults are
            ' thrown from Invoke.
            Dim results() As Object = Me.Invoke("VoidTransaction", New Object() {request})
            Return CType(results(0),VoidTransactionResponse)
        End Function
        
        Public Overloads Sub VoidTransactionAsync(ByVal request As VoidTransactionRequest)
            Me.VoidTransactionAsync(request, Nothing)
        End Sub
        
        ''' <summary>
        ''' This follows the same lazy callback setup and userState handling as
        ''' PublishTransactionAsync.
        ''' </summary>
        Public Overloads Sub VoidTransactionAsync(ByVal request As VoidTransactionRequest, ByVal userState As Object)
            If (Me.VoidTransactionOperationCompleted Is Nothing) Then
                Me.VoidTransactionOperationCompleted = AddressOf Me.OnVoidTransactionOperationCompleted
            End If
            Me.InvokeAsync("VoidTransaction", New Object() {request}, Me.VoidTransactionOperationCompleted, userState)
        End Sub
        
        Private Sub OnVoidTransactionOperationCompleted(ByVal arg As Object)
            ' If no VoidTransactionCompleted handler is attached, the outcome, including any
            ' error, is discarded.
            If (Not (Me.VoidTransactionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VoidTransactionCompleted(Me, New VoidTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This only forwards to the base class. It cancels the pending call whose userState
        ''' matches the one given.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Same localhost test as the other proxy. A relative or malformed URL throws
        ''' UriFormatException.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or empty address counts as not local and is never parsed.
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
    
    ''' <summary>
    ''' Both string parts join into one XML namespace, which must match the service's data contract
    ''' namespace character for character. If it does not, the fields are not recognised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/RENVIREL.EnterpriseReports.Web.Services.C"& _ 
        "ontracts.TransactionPublishing")>  _
    Public Class PublishTransactionRequest
        
        ''' <summary>
        ''' This stays 0 until it is set. Whether it is sent depends only on PropertyIdSpecified,
        ''' not on its value.
        ''' </summary>
        Private propertyIdField As Integer
        
        ''' <summary>
        ''' XmlSerializer writes PropertyId only when this flag is True. It defaults to False, so
        ''' setting PropertyId = 5 alone sends no PropertyId at all.
        ''' </summary>
        Private propertyIdFieldSpecified As Boolean
        
        ''' <summary>
        ''' The transaction payload. A Nothing value is still written, as a nil element.
        ''' </summary>
        Private transactionField As TransactionContract
        
        ''' <summary>
        ''' Setting this does not set PropertyIdSpecified. Callers must set both for the value to
        ''' reach the service.
        ''' </summary>
        Public Property PropertyId() As Integer
            Get
                Return Me.propertyIdField
            End Get
            Set
                Me.propertyIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire. It only controls whether PropertyId is
        ''' emitted.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PropertyIdSpecified() As Boolean
            Get
                Return Me.propertyIdFieldSpecified
            End Get
            Set
                Me.propertyIdFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' When Transaction is Nothing it is sent as an xsi:nil element, not omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Transaction() As TransactionContract
            Get
                Return Me.transactionField
            End Get
            Set
                Me.transactionField = value
            End Set
        End Property
    End Class
    
End Namespace
