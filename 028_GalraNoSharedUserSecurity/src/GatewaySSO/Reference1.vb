' Declares the three WCF service contracts that the client proxies implement. Each
' ConfigurationName ties its interface to an endpoint element in configuration. Each Action and
' ReplyAction string is the SOAP action the service uses to route the request and label the reply.
' Changing any of these strings without a matching service-side change makes calls fail to
' dispatch.
Imports System
Imports System.CodeDom.Compiler
Imports System.ServiceModel
Imports System.Collections.Generic


Namespace GatewaySSO

    ''' <summary>
    ''' No Namespace is given, so WCF's default service namespace applies. That default forms the
    ''' prefix of every Action below and the namespace of the message bodies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IExternalSystemTerminalService")>  _
    Public Interface IExternalSystemTerminalService

        ''' <summary>
        ''' Reply messages are matched by ReplyAction. A mismatch with the service's response action
        ''' makes the client reject the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/Get", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/GetResponse")>  _
        Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService()

        ''' <summary>
        ''' The parameter is typed Object, so the serializer can only accept the concrete types
        ''' listed here. That includes arrays and Dictionary(Of String, String). Passing any other
        ''' type raises a serialization error at call time.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalService", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalServiceResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Shared.UserSecurity.GatewaySSO.Provider())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Shared.UserSecurity.GatewaySSO.Provider)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(String())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of String, String)))>  _
        Function SaveTerminalService(ByVal provider As Object) As GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService()
    End Interface

    ''' <summary>
    ''' This contract also uses the default namespace, so its action strings share that prefix.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IGalraNoGatewaySSO")>  _
    Public Interface IGalraNoGatewaySSO

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMA", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMAResponse")>  _
        Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean

        ''' <summary>
        ''' The string array travels as a single serialized parameter, in the order the caller built
        ''' it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGeneric", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGenericResponse")>  _
        Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/VerifyToken", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/VerifyTokenResponse")>  _
        Function VerifyToken(ByVal SsoToken As String) As Integer
    End Interface

    ''' <summary>
    ''' This contract sets an explicit Namespace, which changes both its Action prefix and its
    ''' message namespace. It cannot share an endpoint definition with the other two.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://sso.portal.example", ConfigurationName:="GatewaySSO.IProviderManager")>  _
    Public Interface IProviderManager

        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/Get", ReplyAction:="http://sso.portal.example/IProviderManager/GetResponse")>  _
        Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider()

        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/SaveProvider", ReplyAction:="http://sso.portal.example/IProviderManager/SaveProviderResponse")>  _
        Function SaveProvider(ByVal provider As GalraNo.Shared.UserSecurity.GatewaySSO.Provider) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider()

        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/GetProviderbyExternalUserID", ReplyAction:="http://sso.portal.example/IProviderManager/GetProviderbyExternalUserIDResponse")>  _
        Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider()

        ''' <summary>
        ''' Sub operations still carry a ReplyAction and are not marked IsOneWay. Callers therefore
        ''' wait for the service's acknowledgement.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/EnrollProvider", ReplyAction:="http://sso.portal.example/IProviderManager/EnrollProviderResponse")>  _
        Sub EnrollProvider(ByVal providerId As System.Guid)

        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/UnEnrollProvider", ReplyAction:="http://sso.portal.example/IProviderManager/UnEnrollProviderResponse")>  _
        Sub UnEnrollProvider(ByVal providerId As System.Guid)

        ''' <summary>
        ''' The integer crosses the wire unchanged. No range is enforced on the client side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/GetProviderByProviderType", ReplyAction:="http://sso.portal.example/IProviderManager/GetProviderByProviderTypeResponse")>  _
        Function GetProviderByProviderType(ByVal providerType As Integer) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider()

        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.portal.example/IProviderManager/GetProviderbyExternalSsoVendorId", ReplyAction:="http://sso.portal.example/IProviderManager/GetProviderbyExternalSsoVendorIdResponse")>  _
        Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider()
    End Interface
End Namespace
