' Calls a remote sign-on check that answers true or false. The interface names two operations, and
' GalraNoGatewaySSOClient implements it by passing each call unchanged through the ClientBase
' channel for the chosen endpoint. Callers build the client with an endpoint, call a method, and
' read the Boolean; transport failures and service faults come back as exceptions rather than as
' False.
Option Strict Off
Option Explicit On

Namespace GatewaySSO
    
    ''' <summary>
    ''' ConfigurationName is what endpoint entries in configuration must name as their contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IGalraNoGatewaySSO")>  _
    Public Interface IGalraNoGatewaySSO
        
        ''' <summary>
        ''' Takes three separate strings and returns the service's Boolean verdict; the client adds
        ''' no checks on empty or null arguments.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMA", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateForAMAResponse")>  _
        Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean
        
        ''' <summary>
        ''' Takes an open-ended string array whose order and meaning are set by the service, so
        ''' callers must build it in the order the service expects.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGeneric", ReplyAction:="http://tempuri.org/IGalraNoGatewaySSO/AuthenticateGenericResponse")>  _
        Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean
        
    End Interface
    
    ''' <summary>
    ''' Each method forwards to Channel, which is created and opened on first use.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GalraNoGatewaySSOClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Epm.Components.SystemForms.GatewaySSO.IGalraNoGatewaySSO)
        Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IGalraNoGatewaySSO
        
        ''' <summary>
        ''' Needs exactly one endpoint for this contract in configuration.
        ''' </summary>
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
        
        Public Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IGalraNoGatewaySSO.AuthenticateForAMA
            Return MyBase.Channel.AuthenticateForAMA(ExternalSystemID, ExternalID, LastName)
        End Function
        
        ''' <summary>
        ''' The array is sent as passed; a null or empty array is not rejected here.
        ''' </summary>
        Public Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IGalraNoGatewaySSO.AuthenticateGeneric
            Return MyBase.Channel.AuthenticateGeneric(Parameters)
        End Function
    End Class
End Namespace
