Imports System.IdentityModel.Selectors
Imports System.ServiceModel
Imports System.ServiceModel.Security

''' <summary>
''' The token serializer that CustomClientCredentialsSecurityTokenManager hands to WCF: the WS-Security
''' serializer for the WS-Security version that the requested token version names.
''' </summary>
Public Class CustomSecurityTokenSerializer
    Inherits WSSecurityTokenSerializer

    Private Const WSSecurity11Namespace As String = "http://docs.oasis-open.org/wss/oasis-wss-wssecurity-secext-1.1.xsd"

    Public Sub New(version As SecurityTokenVersion)
        MyBase.New(If(version IsNot Nothing AndAlso version.GetSecuritySpecifications().Contains(WSSecurity11Namespace), SecurityVersion.WSSecurity11, SecurityVersion.WSSecurity10))
    End Sub
End Class
