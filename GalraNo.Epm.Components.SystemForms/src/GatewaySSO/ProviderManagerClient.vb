' Gives the forms a callable client for the provider management service. ProviderManagerClient
' derives from ClientBase for the IProviderManager contract and implements each operation by
' handing its arguments straight to Channel, which sends the request and waits for the reply. The
' constructors only choose how the endpoint is found: from configuration by contract or by name,
' or from a binding and address supplied in code. The client adds no checks, caching or retries,
' so null or empty results and faults pass to the caller unchanged.
Option Strict Off
Option Explicit On

Imports System.ServiceModel

Namespace GatewaySSO
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ProviderManagerClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager)
        Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager
        
        ''' <summary>
        ''' Needs exactly one endpoint for IProviderManager in configuration; none or several make
        ''' construction fail.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding settings from the named configuration entry but overrides the address with
        ''' the one given.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration entry; binding and address come from code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.Get
            ' Channel is created and opened on first use; a communication failure or service fault
            ' surfaces here as an exception.
            Return MyBase.Channel.Get(providerId, isActive)
        End Function
        
        Public Function SaveProvider(ByVal provider As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.SaveProvider
            ' The Provider is serialized with all its data members and any ExtensionData it holds.
            Return MyBase.Channel.SaveProvider(provider)
        End Function
        
        Public Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.GetProviderbyExternalUserID
            Return MyBase.Channel.GetProviderbyExternalUserID(ExternalUserId)
        End Function
        
        Public Sub EnrollProvider(ByVal providerId As System.Guid) Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.EnrollProvider
            ' Returns only after the service replies, so a fault from the service reaches the
            ' caller.
            MyBase.Channel.EnrollProvider(providerId)
        End Sub
        
        Public Sub UnEnrollProvider(ByVal providerId As System.Guid) Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.UnEnrollProvider
            MyBase.Channel.UnEnrollProvider(providerId)
        End Sub
        
        Public Function GetProviderByProviderType(ByVal providerType As Integer) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.GetProviderByProviderType
            ' The Integer is sent as given; no range check happens here.
            Return MyBase.Channel.GetProviderByProviderType(providerType)
        End Function
        
        Public Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IProviderManager.GetProviderbyExternalSsoVendorId
            ' Returns whatever array the service sends, which may hold no entries when no provider
            ' matches.
            Return MyBase.Channel.GetProviderbyExternalSsoVendorId(ExternalSsoVendorId)
        End Function
    End Class
End Namespace
