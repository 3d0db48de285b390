' Declares the provider management operations on the remote service: lookups that return Provider
' arrays, a save that returns Provider records, and enroll/unenroll calls for a provider id.
' ProviderManagerClient implements this interface and sends each call over its channel. Lookups
' always return arrays, so a caller must handle zero, one or several matches.
Option Strict Off
Option Explicit On

Namespace GatewaySSO
    
    ''' <summary>
    ''' The contract Namespace sets the XML namespace of every message and must match the service's,
    ''' as must ConfigurationName for configuration lookups.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://gateway.example", ConfigurationName:="GatewaySSO.IProviderManager")>  _
    Public Interface IProviderManager
        
        ''' <summary>
        ''' The Boolean is sent with the id; how the service combines the two is decided on the
        ''' service side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/Get", ReplyAction:="http://gateway.example/IProviderManager/GetResponse")>  _
        Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider()
        
        ''' <summary>
        ''' Returns an array rather than a single record, so callers take the saved record from the
        ''' result.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/SaveProvider", ReplyAction:="http://gateway.example/IProviderManager/SaveProviderResponse")>  _
        Function SaveProvider(ByVal provider As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/GetProviderbyExternalUserID", ReplyAction:="http://gateway.example/IProviderManager/GetProviderbyExternalUserIDResponse")>  _
        Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider()
        
        ''' <summary>
        ''' Has no return value but still waits for a reply, so the caller sees any fault the
        ''' service raises.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/EnrollProvider", ReplyAction:="http://gateway.example/IProviderManager/EnrollProviderResponse")>  _
        Sub EnrollProvider(ByVal providerId As System.Guid)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/UnEnrollProvider", ReplyAction:="http://gateway.example/IProviderManager/UnEnrollProviderResponse")>  _
        Sub UnEnrollProvider(ByVal providerId As System.Guid)
        
        ''' <summary>
        ''' The type is a plain Integer; no enum in this code restricts which values may be passed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/GetProviderByProviderType", ReplyAction:="http://gateway.example/IProviderManager/GetProviderByProviderTypeResponse")>  _
        Function GetProviderByProviderType(ByVal providerType As Integer) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://gateway.example/IProviderManager/GetProviderbyExternalSsoVendorId", ReplyAction:="http://gateway.example/IProviderManager/GetProviderbyExternalSsoVendorIdResponse")>  _
        Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider()
        
    End Interface
End Namespace
