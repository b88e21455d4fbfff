' Passes the outcome of asynchronous token calls to completion handlers. Both classes keep a
' result object array together with the error, cancellation flag and caller state, and expose the
' array's first element as a typed token result. Reading Result throws if the call failed or was
' cancelled, so handlers should check Error or Cancelled first.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2payuat.Token
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Held as given, not copied; only element zero is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Throws TargetInvocationException wrapping Error when one is set, or
                ' InvalidOperationException when cancelled.
                Me.RaiseExceptionIfNecessary
                ' Fails with an invalid cast if element zero is another type.
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateTokenCardReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Same guard as GetToken's Result, for the card-read call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
End Namespace
