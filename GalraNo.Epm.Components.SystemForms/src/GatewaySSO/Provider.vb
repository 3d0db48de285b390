' Carries one provider's identity, contact, sign-on and practice settings between the forms and
' the remote provider service. Each property setter stores a new value and raises PropertyChanged
' through RaisePropertyChanged, so a form bound to a Provider updates as fields change. String,
' dictionary and other reference-typed properties detect change by reference, while Boolean,
' Integer and Guid properties compare by value. ExtensionData keeps members the service sends that
' this class lacks, so a record read from the service and saved back loses nothing. The class
' serves both as the argument to SaveProvider and as the element type of every lookup result.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace GatewaySSO

    ''' <summary>
    ''' Name and Namespace must match the service's contract, or members received are not mapped to
    ''' these properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Provider", [Namespace]:="GalraNo.Gateway.Contract.Provider")>  _
    Public Class Provider
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from binary serialization; unknown members are preserved only through the data
        ''' contract path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Each OptionalField member may be absent from a binary stream without failing
        ''' deserialization.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CredentialsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultPracticeIdField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        ''' <summary>
        ''' Free-form name/value pairs; the class places no rules on keys or values.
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
        
        ''' <summary>
        ''' Value-typed members default to False, 0 or an empty Guid when the service leaves them
        ''' out.
        ''' </summary>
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
        ''' Filled by the serializer with members this class does not declare and written out again
        ''' when the object is sent back.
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
        Public Property Credentials() As String
            Get
                Return Me.CredentialsField
            End Get
            Set
                ' Reference comparison: setting the same string instance does nothing, but an
                ' equal string held in another instance is stored and raises the event.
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
                ' Only replacing the dictionary raises the event; adding, removing or changing
                ' entries inside the current dictionary raises nothing.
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
                ' Compares by value: setting False when the field is already False raises nothing,
                ' while False to True raises one PropertyChanged for IsActive.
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
                ' Compares by value, so assigning 5 over 5 raises nothing, while 5 to 6 raises one
                ' event.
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
                ' Guid value comparison, so reassigning the same id raises no event.
                If (Me.SSOUserIdField.Equals(value) <> true) Then
                    Me.SSOUserIdField = value
                    Me.RaisePropertyChanged("SSOUserId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per real change, from the setter that made it, with that property's name.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by every setter; the name passed must match the property name exactly for
        ''' bindings to match it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied before the check, so a handler removed in between cannot
            ' cause a null call.
            Dim changedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (changedHandler) Is Nothing) Then
                changedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
