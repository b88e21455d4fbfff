' Passes the outcomes of two asynchronous token web-service calls back to the handlers of their
' completion events. Each class keeps the raw results array it is given, and hands the error,
' cancellation flag and user state to the AsyncCompletedEventArgs base. Reading Result first lets
' the base raise a stored error or cancellation, and only then casts the first array slot to
' Web2PayResultToken.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com._dravolix.web2pay.Token
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Only code in the same assembly can create these. The results array is stored as given,
        ''' with no check for null or length.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Web2PayResultToken
            Get
                ' Throws if the call failed or was cancelled, so the cast below runs only after a
                ' completed call.
                Me.RaiseExceptionIfNecessary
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
                ' Same guard as in GetTokenCompletedEventArgs: an error or cancellation surfaces
                ' before results(0) is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Web2PayResultToken)
            End Get
        End Property
    End Class
    
End Namespace
