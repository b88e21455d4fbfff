' Defines the XML-serializable request and reply shapes for a valet ticket service, together with
' the event-argument wrappers that carry the results of asynchronous calls. A caller fills a
' ConvertValetTicketRequest, and the reply comes back as a ValetBaseReturnValue or one of its
' derived types. For an asynchronous call, the raw response array, any error, the cancel flag and
' the caller's state are handed to one of the CompletedEventArgs classes. Each of those classes
' exposes the first response element as a typed Result, which can be read only after the call
' finished without error or cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DESIGNAWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ConvertValetTicketRequest
        
        ''' <summary>
        ''' Like every field here, this is reached through its public property, which XmlSerializer
        ''' writes out as an element of the same name.
        ''' </summary>
        Private parkingTransIDField As String
        
        Private ticketNumberField As String
        
        Private cPMSTicketIDField As String
        
        ''' <summary>
        ''' Date is a value type, so an unset value stays at Date.MinValue and is still serialized,
        ''' because the class has no matching Specified member to suppress it.
        ''' </summary>
        Private currentDateTimeField As Date
        
        Private deviceIDField As String
        
        Private locationIDField As String
        
        ''' <summary>
        ''' A Boolean is always serialized, so leaving this unset sends False rather than omitting
        ''' the element.
        ''' </summary>
        Private commitField As Boolean
        
        ''' <summary>
        ''' Same rule as CurrentDateTime: an unset arrival time is sent as Date.MinValue rather than
        ''' left out.
        ''' </summary>
        Private arrivalDateTimeField As Date
        
        Public Property ParkingTransID() As String
            Get
                Return Me.parkingTransIDField
            End Get
            Set
                Me.parkingTransIDField = value
            End Set
        End Property
        
        Public Property TicketNumber() As String
            Get
                Return Me.ticketNumberField
            End Get
            Set
                Me.ticketNumberField = value
            End Set
        End Property
        
        Public Property CPMSTicketID() As String
            Get
                Return Me.cPMSTicketIDField
            End Get
            Set
                Me.cPMSTicketIDField = value
            End Set
        End Property
        
        Public Property CurrentDateTime() As Date
            Get
                Return Me.currentDateTimeField
            End Get
            Set
                Me.currentDateTimeField = value
            End Set
        End Property
        
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        Public Property LocationID() As String
            Get
                Return Me.locationIDField
            End Get
            Set
                Me.locationIDField = value
            End Set
        End Property
        
        Public Property Commit() As Boolean
            Get
                Return Me.commitField
            End Get
            Set
                Me.commitField = value
            End Set
        End Property
        
        Public Property ArrivalDateTime() As Date
            Get
                Return Me.arrivalDateTimeField
            End Get
            Set
                Me.arrivalDateTimeField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ValetPaymentNotificationReturnValue)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ValetTicketConversionReturnValue))>  _
    Partial Public Class ValetBaseReturnValue
        
        ''' <summary>
        ''' The XmlInclude attributes on this class let XmlSerializer honour an xsi:type marker
        ''' naming either derived type. A reply declared as this base type can therefore arrive as a
        ''' ValetPaymentNotificationReturnValue or ValetTicketConversionReturnValue instance.
        ''' </summary>
        Private valetTransactionIDField As String
        
        ''' <summary>
        ''' Integer defaults to 0, so a reply that omits this element cannot be told apart from one
        ''' that sends 0.
        ''' </summary>
        Private cPMSErrorCodeField As Integer
        
        ''' <summary>
        ''' Like the request dates, this stays at Date.MinValue when the reply carries no value.
        ''' </summary>
        Private cPMSTimeStampField As Date
        
        Public Property ValetTransactionID() As String
            Get
                Return Me.valetTransactionIDField
            End Get
            Set
                Me.valetTransactionIDField = value
            End Set
        End Property
        
        Public Property CPMSErrorCode() As Integer
            Get
                Return Me.cPMSErrorCodeField
            End Get
            Set
                Me.cPMSErrorCodeField = value
            End Set
        End Property
        
        Public Property CPMSTimeStamp() As Date
            Get
                Return Me.cPMSTimeStampField
            End Get
            Set
                Me.cPMSTimeStampField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ValetPaymentNotificationReturnValue
        Inherits ZenlaFen.WELMEZA.DESIGNAWS.ValetBaseReturnValue
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class TestConvertValetTicketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values in reply order; index 0 holds the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The base constructor stores the error, cancel flag and user state that
        ''' RaiseExceptionIfNecessary checks later; this class keeps only the results array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ZenlaFen.WELMEZA.DESIGNAWS.ValetTicketConversionReturnValue
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException if the call was
                ' cancelled, and a TargetInvocationException wrapping Error if it failed, so
                ' results(0) is read only after a successful call.
                Me.RaiseExceptionIfNecessary
                ' Direct cast of the first response element; a Nothing element casts to Nothing
                ' rather than throwing.
                Return CType(Me.results(0),ZenlaFen.WELMEZA.DESIGNAWS.ValetTicketConversionReturnValue)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RetrieveProviderCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' CType on an array does not copy it, so the caller receives the same String array
                ' the response produced.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ConvertValetTicketCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ZenlaFen.WELMEZA.DESIGNAWS.ValetTicketConversionReturnValue
            Get
                Me.RaiseExceptionIfNecessary
                ' Same pattern and result type as TestConvertValetTicketCompletedEventArgs; only
                ' the operation that fills it differs.
                Return CType(Me.results(0),ZenlaFen.WELMEZA.DESIGNAWS.ValetTicketConversionReturnValue)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ProcessPaymentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ZenlaFen.WELMEZA.DESIGNAWS.ValetPaymentNotificationReturnValue
            Get
                Me.RaiseExceptionIfNecessary
                ' Typed as the derived payment class, so no further cast is needed to read the
                ' base fields.
                Return CType(Me.results(0),ZenlaFen.WELMEZA.DESIGNAWS.ValetPaymentNotificationReturnValue)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendToCashBookCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ZenlaFen.WELMEZA.DESIGNAWS.ValetBaseReturnValue
            Get
                Me.RaiseExceptionIfNecessary
                ' Typed as the base class, so the instance may actually be one of the derived
                ' types in ValetBaseReturnValue's XmlInclude list; test with TypeOf before casting
                ' down.
                Return CType(Me.results(0),ZenlaFen.WELMEZA.DESIGNAWS.ValetBaseReturnValue)
            End Get
        End Property
    End Class
End Namespace
