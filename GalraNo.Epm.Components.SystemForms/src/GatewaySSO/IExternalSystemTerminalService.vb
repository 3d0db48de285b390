' Wraps a remote terminal-service operation set so the forms can call it like a local object. The
' interface states the two operations and their message actions, the class
' ExternalSystemTerminalService is the record sent back and forth, and
' ExternalSystemTerminalServiceClient forwards each call through the channel that ClientBase
' builds from the chosen endpoint. Records returned by a call raise PropertyChanged when a setter
' changes a value, so bound controls can refresh. Unknown members received from the service are
' kept in ExtensionData and sent back on a later save.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace GatewaySSO

    ''' <summary>
    ''' The ConfigurationName is the contract name that endpoint entries in the application
    ''' configuration must use for a client constructor to find them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GatewaySSO.IExternalSystemTerminalService")>  _
    Public Interface IExternalSystemTerminalService
        
        ''' <summary>
        ''' Request/reply call: the caller blocks until the result array or a fault comes back, and
        ''' the Action values must match the service for the message to be dispatched.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/Get", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/GetResponse")>  _
        Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService()
        
        ''' <summary>
        ''' The parameter is typed Object, so the serializer can only send a runtime type named in
        ''' this list; any other type fails to serialize before the call is sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalService", ReplyAction:="http://tempuri.org/IExternalSystemTerminalService/SaveTerminalServiceResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GalraNo.Epm.Components.SystemForms.GatewaySSO.Provider())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(System.Collections.Generic.Dictionary(Of String, String))),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(String()))>  _
        Function SaveTerminalService(ByVal provider As Object) As GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService()
        
    End Interface
    
    ''' <summary>
    ''' Name and Namespace must match the service contract, or incoming members are not mapped and
    ''' stay at their defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalSystemTerminalService", [Namespace]:="GalraNo.Gateway.Contract.ExternalSystemTerminalService")>  _
    Public Class ExternalSystemTerminalService
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Kept out of binary serialization, so round-tripped unknown members survive only through
        ''' the data contract path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this member.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemKeyIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemTerminalServiceIdField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPAddressField As String
        
        ''' <summary>
        ''' Holds members the service sent that this class does not declare, so sending the object
        ''' back does not drop them.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalSystemKeyId() As String
            Get
                Return Me.ExternalSystemKeyIdField
            End Get
            Set
                ' Compares references, not text: assigning an equal string held in a different
                ' instance still stores it and raises the event.
                If (Object.ReferenceEquals(Me.ExternalSystemKeyIdField, value) <> true) Then
                    Me.ExternalSystemKeyIdField = value
                    Me.RaisePropertyChanged("ExternalSystemKeyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalSystemTerminalServiceId() As System.Guid
            Get
                Return Me.ExternalSystemTerminalServiceIdField
            End Get
            Set
                ' Value comparison, so assigning the same Guid again raises nothing.
                If (Me.ExternalSystemTerminalServiceIdField.Equals(value) <> true) Then
                    Me.ExternalSystemTerminalServiceIdField = value
                    Me.RaisePropertyChanged("ExternalSystemTerminalServiceId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IPAddress() As String
            Get
                Return Me.IPAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IPAddressField, value) <> true) Then
                    Me.IPAddressField = value
                    Me.RaisePropertyChanged("IPAddress")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter in the class funnels its change notice through here, passing the property
        ''' name as written.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied first, so a handler removed between the check and the
            ' call cannot cause a null call.
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExternalSystemTerminalServiceClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Epm.Components.SystemForms.GatewaySSO.IExternalSystemTerminalService)
        Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IExternalSystemTerminalService
        
        ''' <summary>
        ''' Uses the single endpoint configured for this contract; if none or more than one is
        ''' configured, construction fails.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint entry from configuration.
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
        ''' Builds the endpoint from code alone, with no configuration entry needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IExternalSystemTerminalService.Get
            ' The first use of Channel creates and opens the channel; communication errors and
            ' service faults surface here as exceptions.
            Return MyBase.Channel.Get(terminalServiceId, isActive)
        End Function
        
        Public Function SaveTerminalService(ByVal provider As Object) As GalraNo.Epm.Components.SystemForms.GatewaySSO.ExternalSystemTerminalService() Implements GalraNo.Epm.Components.SystemForms.GatewaySSO.IExternalSystemTerminalService.SaveTerminalService
            ' The provider object is serialized by its runtime type, which must be one of the
            ' known types listed on the contract.
            Return MyBase.Channel.SaveTerminalService(provider)
        End Function
    End Class
End Namespace
