' Defines the two data contracts the gateway services exchange: a provider record and a terminal
' service record. Each property setter stores the new value and raises PropertyChanged only when
' it differs from the old one. Reference-typed values are compared by instance and value types
' with Equals. Both classes implement IExtensibleDataObject, so members a newer server sends that
' these classes lack are kept in ExtensionData. Those members are written back when the same
' object is sent again, provided ExtensionData is left untouched.
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace GatewaySSO
    
    ''' <summary>
    ''' The contract Name and Namespace define the wire identity and must match the server.
    ''' DataContractSerializer follows these DataContract attributes. Serializable together with
    ''' OptionalField serves classic serialization, which then tolerates data lacking any of the
    ''' fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Provider", [Namespace]:="GalraNo.Gateway.Contract.Provider"),  _
     System.SerializableAttribute()>  _
    Public Class Provider
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the unknown-member store out of classic serialization, so it only
        ''' round-trips through DataContractSerializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Under classic serialization a missing value is left at its default. That is Nothing for
        ''' the strings and dictionary, False or 0 for the Boolean and Integer fields, and
        ''' Guid.Empty for SSOUserIdField.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CredentialsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultPracticeIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' The dictionary is one of the contract's known types, so it can travel as a data member
        ''' without further registration.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExtendedParametersField As System.Collections.Generic.Dictionary(Of String, String)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSsoVendorIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemKeyIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalUserIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsActiveField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSSOEnabledField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MiddleInitialField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GalraNoUserIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PracticeTypeIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SSOUserIdField As System.Guid
        
        ''' <summary>
        ''' Hidden from property grids; the serializer fills it with unrecognized members on read
        ''' and emits them again on write.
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
        
        ''' <summary>
        ''' The wire name is the property name. With no Order set, DataContractSerializer writes
        ''' members alphabetically, so the declaration order here does not change the XML.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Credentials() As String
            Get
                Return Me.CredentialsField
            End Get
            Set
                ' ReferenceEquals means a different string instance with the same text still
                ' counts as a change. For example, assigning an "Ann" built at runtime over an
                ' existing, separate "Ann" raises PropertyChanged, while reassigning the very same
                ' instance does not.
                If (Object.ReferenceEquals(Me.CredentialsField, value) <> true) Then
                    Me.CredentialsField = value
                    Me.RaisePropertyChanged("Credentials")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DefaultPracticeId() As String
            Get
                Return Me.DefaultPracticeIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DefaultPracticeIdField, value) <> true) Then
                    Me.DefaultPracticeIdField = value
                    Me.RaisePropertyChanged("DefaultPracticeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExtendedParameters() As System.Collections.Generic.Dictionary(Of String, String)
            Get
                Return Me.ExtendedParametersField
            End Get
            Set
                ' Only replacing the dictionary instance raises the event. Adding, removing or
                ' changing entries in the current dictionary raises nothing.
                If (Object.ReferenceEquals(Me.ExtendedParametersField, value) <> true) Then
                    Me.ExtendedParametersField = value
                    Me.RaisePropertyChanged("ExtendedParameters")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalSsoVendorId() As String
            Get
                Return Me.ExternalSsoVendorIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExternalSsoVendorIdField, value) <> true) Then
                    Me.ExternalSsoVendorIdField = value
                    Me.RaisePropertyChanged("ExternalSsoVendorId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalSystemKeyId() As String
            Get
                Return Me.ExternalSystemKeyIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExternalSystemKeyIdField, value) <> true) Then
                    Me.ExternalSystemKeyIdField = value
                    Me.RaisePropertyChanged("ExternalSystemKeyId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExternalUserId() As String
            Get
                Return Me.ExternalUserIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ExternalUserIdField, value) <> true) Then
                    Me.ExternalUserIdField = value
                    Me.RaisePropertyChanged("ExternalUserId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsActive() As Boolean
            Get
                Return Me.IsActiveField
            End Get
            Set
                ' Value types compare with Equals, so setting IsActive to True when it is already
                ' True raises no event.
                If (Me.IsActiveField.Equals(value) <> true) Then
                    Me.IsActiveField = value
                    Me.RaisePropertyChanged("IsActive")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsSSOEnabled() As Boolean
            Get
                Return Me.IsSSOEnabledField
            End Get
            Set
                If (Me.IsSSOEnabledField.Equals(value) <> true) Then
                    Me.IsSSOEnabledField = value
                    Me.RaisePropertyChanged("IsSSOEnabled")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MiddleInitial() As String
            Get
                Return Me.MiddleInitialField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MiddleInitialField, value) <> true) Then
                    Me.MiddleInitialField = value
                    Me.RaisePropertyChanged("MiddleInitial")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GalraNoUserId() As Integer
            Get
                Return Me.GalraNoUserIdField
            End Get
            Set
                ' Setting GalraNoUserId to 5 when it holds 5 raises nothing; setting it to 6
                ' stores 6 and raises once.
                If (Me.GalraNoUserIdField.Equals(value) <> true) Then
                    Me.GalraNoUserIdField = value
                    Me.RaisePropertyChanged("GalraNoUserId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PracticeTypeId() As Integer
            Get
                Return Me.PracticeTypeIdField
            End Get
            Set
                If (Me.PracticeTypeIdField.Equals(value) <> true) Then
                    Me.PracticeTypeIdField = value
                    Me.RaisePropertyChanged("PracticeTypeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SSOUserId() As System.Guid
            Get
                Return Me.SSOUserIdField
            End Get
            Set
                ' Guid compares by value; the field stays Guid.Empty when the sender omits it.
                If (Me.SSOUserIdField.Equals(value) <> true) Then
                    Me.SSOUserIdField = value
                    Me.RaisePropertyChanged("SSOUserId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on whichever thread calls a setter, before the setter
        ''' returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the hidden backing field of the event. Copying it to a local
            ' before the null test means a handler removed on another thread between the test and
            ' the call cannot lead to invoking Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<summary>
    '''The view model for a terminal service.  Shared by Rosetta and the Gateway.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalSystemTerminalService", [Namespace]:="GalraNo.Gateway.Contract.ExternalSystemTerminalService"),  _
     System.SerializableAttribute()>  _
    Public Class ExternalSystemTerminalService
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemKeyIdField As String
        
        ''' <summary>
        ''' Stays Guid.Empty if absent from the incoming data.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemTerminalServiceIdField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPAddressField As String
        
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
                ' Instance comparison again: an equal but distinct string counts as a change and
                ' raises the event.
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
                ' The address is kept as plain text with no format check here, so any string,
                ' empty or Nothing, is stored and serialized.
                If (Object.ReferenceEquals(Me.IPAddressField, value) <> true) Then
                    Me.IPAddressField = value
                    Me.RaisePropertyChanged("IPAddress")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same snapshot-then-invoke pattern as in Provider. The two classes share no base, so a
        ''' change to one must be repeated in the other.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
