' Declares the contract for calling a remote validation service to create a one-time validation,
' look one up or apply one. Each is a request-reply call with a single request message and a
' single response message.
Option Strict Off
Option Explicit On

Imports System.ServiceModel

Namespace ValidationService

    ''' <summary>
    ''' The attributes are qualified with Global so that they resolve from the root namespace, even
    ''' if a namespace named System is nested inside this project's namespaces.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ValidationService.IValidationService")>
    Public Interface IValidationService

        '''<remarks/>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IValidationService/CreateOneTimeValidation", ReplyAction:="http://tempuri.org/IValidationService/CreateOneTimeValidationResponse")>
        Function CreateOneTimeValidation(ByVal request As CreateOneTimeValidationRequest) As CreateOneTimeValidationResponse

        '''<remarks/>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IValidationService/LookupValidation", ReplyAction:="http://tempuri.org/IValidationService/LookupValidationResponse")>
        Function LookupValidation(ByVal request As LookupValidationRequest) As LookupValidationResponse

        '''<remarks/>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IValidationService/ApplyOneTimeValidation", ReplyAction:="http://tempuri.org/IValidationService/ApplyOneTimeValidationResponse")>
        Function ApplyOneTimeValidation(ByVal request As ApplyOneTimeValidationRequest) As ApplyOneTimeValidationResponse
    End Interface
End Namespace
