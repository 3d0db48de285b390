' Declares three WCF service contracts and a client proxy for each: terminal services, gateway
' authentication and token checks, and provider records. Each proxy inherits ClientBase, whose
' constructor resolves the endpoint either from configuration or from an explicit binding and
' address. Each proxy operation only forwards its arguments to the base Channel and returns the
' reply. Calls are synchronous request-reply. A transport failure surfaces as an exception from
' the channel and leaves the client Faulted, after which it has to be aborted and replaced rather
' than reused.
Option Strict Off
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ServiceModel

Namespace GatewaySSO
    
    ''' <summary>
    ''' The configuration name must match the contract attribute of an endpoint in config, or the
    ''' parameterless and name-based constructors cannot find one. No Namespace is set, so this
    ''' contract and IGalraNoGatewaySSO use the default WCF namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IExternalSystemTerminalService")>  _
    Public Interface IExternalSystemTerminalService
        
        ''' <summary>
        ''' Get is bracketed because it is a VB keyword. The Action and ReplyAction strings must
        ''' equal the server's exactly, or the message is not dispatched. The filtering by id and
        ''' active flag happens on the server.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/Get", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/GetResponse")>  _
        Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As ExternalSystemTerminalService()
        
        ''' <summary>
        ''' The provider parameter is typed Object, so the serializer cannot infer what goes on the
        ''' wire. Each ServiceKnownType below registers a type it may accept: Provider or
        ''' ExternalSystemTerminalService, singly or as arrays, plus string arrays and string
        ''' dictionaries. Any other runtime type fails serialization on the client before anything
        ''' is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalService", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalServiceResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Provider())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Provider)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalSystemTerminalService())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of String, String))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(String())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(ExternalSystemTerminalService))>  _
        Function SaveTerminalService(ByVal provider As Object) As ExternalSystemTerminalService()
    End Interface
    
    ''' <summary>
    ''' Proxy for IExternalSystemTerminalService that inherits channel creation, opening, closing
    ''' and disposal from ClientBase. DebuggerStepThrough makes the debugger step over its
    ''' forwarding members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExternalSystemTerminalServiceClient
        Inherits System.ServiceModel.ClientBase(Of Global.GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService)
        Implements Global.GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService
        
        ''' <summary>
        ''' Uses the single configured endpoint whose contract matches the configuration name.
        ''' Loading throws if there is none, or if more than one matches.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named endpoint from configuration, which is needed when several endpoints share
        ''' this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviors of the named endpoint but replaces its address with the
        ''' given URI text.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Skips configuration entirely: the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As ExternalSystemTerminalService() Implements GatewaySSO.IExternalSystemTerminalService.Get
            ' ClientBase creates the channel on first use, and the first call opens it
            ' automatically if Open was not called beforehand.
            Return MyBase.Channel.Get(terminalServiceId, isActive)
        End Function
        
        Public Function SaveTerminalService(ByVal provider As Object) As ExternalSystemTerminalService() Implements GatewaySSO.IExternalSystemTerminalService.SaveTerminalService
            ' Passes provider through unchanged, so its runtime type must be one of the known
            ' types declared on the contract.
            Return MyBase.Channel.SaveTerminalService(provider)
        End Function
    End Class
    
    ''' <summary>
    ''' Gateway authentication contract; each operation returns only a Boolean or an Integer, with
    ''' no detail on why an attempt failed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IGalraNoGatewaySSO")>  _
    Public Interface IGalraNoGatewaySSO
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMA", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMAResponse")>  _
        Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean
        
        ''' <summary>
        ''' The parameters travel as a bare string array, so their order and meaning are agreed with
        ''' the server rather than named by the contract.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGeneric", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGenericResponse")>  _
        Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean
        
        ''' <summary>
        ''' The Integer result is defined by the server; callers have to interpret it themselves.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/VerifyToken", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/VerifyTokenResponse")>  _
        Function VerifyToken(ByVal SsoToken As String) As Integer
    End Interface
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GalraNoGatewaySSOClient
        Inherits System.ServiceModel.ClientBase(Of Global.GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO)
        Implements Global.GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Same constructor set as the terminal-service client. The named overload is needed when
        ''' configuration holds more than one endpoint for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Binding-and-address overload for callers that build the endpoint in code instead of
        ''' config.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean Implements GatewaySSO.IGalraNoGatewaySSO.AuthenticateForAMA
            ' Null strings are forwarded as they are; no argument is checked on the client before
            ' the call.
            Return MyBase.Channel.AuthenticateForAMA(ExternalSystemID, ExternalID, LastName)
        End Function
        
        Public Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean Implements GatewaySSO.IGalraNoGatewaySSO.AuthenticateGeneric
            Return MyBase.Channel.AuthenticateGeneric(Parameters)
        End Function
        
        Public Function VerifyToken(ByVal SsoToken As String) As Integer Implements GatewaySSO.IGalraNoGatewaySSO.VerifyToken
            Return MyBase.Channel.VerifyToken(SsoToken)
        End Function
    End Class
    
    ''' <summary>
    ''' Unlike the other two contracts, this one sets an explicit namespace, which prefixes its
    ''' actions and message elements. Changing it breaks compatibility with the server.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://sso.vendor.example", ConfigurationName:="GatewaySSO.IProviderManager")>  _
    Public Interface IProviderManager
        
        ''' <summary>
        ''' Same shape as the terminal-service Get, but returns Provider records.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/Get", ReplyAction:="http://sso.vendor.example/IProviderManager/GetResponse")>  _
        Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As Provider()
        
        ''' <summary>
        ''' Because the parameter is typed Provider, no known-type list is needed here, unlike
        ''' SaveTerminalService. The reply is an array of providers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/SaveProvider", ReplyAction:="http://sso.vendor.example/IProviderManager/SaveProviderResponse")>  _
        Function SaveProvider(ByVal provider As Provider) As Provider()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/GetProviderbyExternalUserID", ReplyAction:="http://sso.vendor.example/IProviderManager/GetProviderbyExternalUserIDResponse")>  _
        Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As Provider()
        
        ''' <summary>
        ''' Neither enrollment Sub is marked IsOneWay, so each still waits for the server's empty
        ''' reply, and a server fault reaches the caller as an exception.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/EnrollProvider", ReplyAction:="http://sso.vendor.example/IProviderManager/EnrollProviderResponse")>  _
        Sub EnrollProvider(ByVal providerId As System.Guid)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/UnEnrollProvider", ReplyAction:="http://sso.vendor.example/IProviderManager/UnEnrollProviderResponse")>  _
        Sub UnEnrollProvider(ByVal providerId As System.Guid)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/GetProviderByProviderType", ReplyAction:="http://sso.vendor.example/IProviderManager/GetProviderByProviderTypeResponse")>  _
        Function GetProviderByProviderType(ByVal providerType As Integer) As Provider()
        
        ''' <summary>
        ''' The reply action is split with &amp; only for line length; the joined text must match
        ''' the server exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://sso.vendor.example/IProviderManager/GetProviderbyExternalSsoVendorId", ReplyAction:="http://sso.vendor.example/IProviderManager/GetProviderbyExternalSsoVendorIdRes"& _
            "ponse")>  _
        Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As Provider()
    End Interface
    
    ''' <summary>
    ''' Proxy for IProviderManager, with the same constructors and forwarding pattern as the other
    ''' two clients.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ProviderManagerClient
        Inherits System.ServiceModel.ClientBase(Of Global.GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager)
        Implements Global.GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As Provider() Implements GatewaySSO.IProviderManager.Get
            Return MyBase.Channel.Get(providerId, isActive)
        End Function
        
        Public Function SaveProvider(ByVal provider As Provider) As Provider() Implements GatewaySSO.IProviderManager.SaveProvider
            Return MyBase.Channel.SaveProvider(provider)
        End Function
        
        Public Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As Provider() Implements GatewaySSO.IProviderManager.GetProviderbyExternalUserID
            Return MyBase.Channel.GetProviderbyExternalUserID(ExternalUserId)
        End Function
        
        Public Sub EnrollProvider(ByVal providerId As System.Guid) Implements GatewaySSO.IProviderManager.EnrollProvider
            ' Blocks until the reply arrives even though nothing is returned.
            MyBase.Channel.EnrollProvider(providerId)
        End Sub
        
        Public Sub UnEnrollProvider(ByVal providerId As System.Guid) Implements GatewaySSO.IProviderManager.UnEnrollProvider
            MyBase.Channel.UnEnrollProvider(providerId)
        End Sub
        
        Public Function GetProviderByProviderType(ByVal providerType As Integer) As Provider() Implements GatewaySSO.IProviderManager.GetProviderByProviderType
            ' providerType is sent as a plain Integer; which values are valid is decided by the
            ' server.
            Return MyBase.Channel.GetProviderByProviderType(providerType)
        End Function
        
        Public Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As Provider() Implements GatewaySSO.IProviderManager.GetProviderbyExternalSsoVendorId
            Return MyBase.Channel.GetProviderbyExternalSsoVendorId(ExternalSsoVendorId)
        End Function
    End Class
    
End Namespace
