Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace com._dravolix.web2pay.Token
    
    ''' <summary>
    ''' Handler signatures for token operations in this namespace. Each parameter names the
    ''' EventArgs type of this namespace. These handlers cannot be swapped with the same-named ones
    ''' under ElriRia.com._dravolix.web2payuat.Token.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub GetTokenCompletedEventHandler(ByVal sender As Object, ByVal e As GetTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CreateTokenCompletedEventHandler(ByVal sender As Object, ByVal e As CreateTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CreateTokenCardReadCompletedEventHandler(ByVal sender As Object, ByVal e As CreateTokenCardReadCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub CheckTokenCompletedEventHandler(ByVal sender As Object, ByVal e As CheckTokenCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub ManageTokenCompletedEventHandler(ByVal sender As Object, ByVal e As ManageTokenCompletedEventArgs)
    
End Namespace
