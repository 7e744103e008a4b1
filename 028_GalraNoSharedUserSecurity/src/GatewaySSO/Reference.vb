' Defines the data contracts and client proxies used to call a gateway single sign-on service over
' WCF. Provider and ExternalSystemTerminalService are the payload types. Each of their property
' setters stores a new value only when it differs from the current one, and then raises
' PropertyChanged, which lets bound UI refresh. Their ExtensionData holds any elements the
' contract does not declare, so a received object can be sent back without losing them. The three
' ClientBase-derived classes keep no state of their own beyond the channel. Each operation
' forwards its arguments unchanged to the channel built from configuration or from an explicit
' binding and address, and returns the service's reply.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel


Namespace GatewaySSO

    ''' <summary>
    ''' The Name and Namespace in DataContract fix the XML element and namespace that the service
    ''' expects. Renaming the class leaves the wire format alone, but editing these values breaks
    ''' matching with the service. DataContractSerializer works from the DataContract and DataMember
    ''' attributes, while Serializable and the field attributes serve the classic runtime
    ''' formatters.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Provider", [Namespace]:="GalraNo.Gateway.Contract.Provider")>  _
    Public Class Provider
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' NonSerialized keeps the extension bag out of runtime-formatter output. It is filled only
        ''' by DataContractSerializer, through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets the classic formatters deserialize older streams in which this field
        ''' is absent. The field then stays at its default (Nothing, False, 0 or Guid.Empty) instead
        ''' of causing an error.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CredentialsField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultPracticeIdField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String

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
        ''' A Boolean member missing from an incoming message stays False, because
        ''' DataContractSerializer runs no constructor and this DataMember is not marked IsRequired.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsActiveField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSSOEnabledField As Boolean

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MiddleInitialField As String

        ''' <summary>
        ''' This Integer defaults to 0 when the element is absent. The code cannot tell 0 from "not
        ''' supplied".
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GalraNoUserIdField As Integer

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PracticeTypeIdField As Integer

        ''' <summary>
        ''' This defaults to Guid.Empty when the element is absent, for the same reason as the other
        ''' value-type fields.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SSOUserIdField As System.Guid

        ''' <summary>
        ''' IExtensibleDataObject member. The serializer stores unknown incoming elements here and
        ''' writes them out again on the next serialize. The setter raises no change notification,
        ''' unlike the data members.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' A DataMember with no Name uses the property name as the element name, so renaming the
        ''' property changes the wire contract. With no Order set, DataContractSerializer writes
        ''' members alphabetically, not in source order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Credentials() As String
            Get
                Return Me.CredentialsField
            End Get
            Set(ByVal value As String)
                ' Strings are compared by reference, not by content. Setting "abc" over a
                ' different "abc" instance counts as a change and raises the event. Assigning the
                ' same instance, or Nothing over Nothing, does not.
                If (Object.ReferenceEquals(Me.CredentialsField, value) <> True) Then
                    Me.CredentialsField = value
                    Me.RaisePropertyChanged("Credentials")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DefaultPracticeId() As String
            Get
                Return Me.DefaultPracticeIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.DefaultPracticeIdField, value) <> True) Then
                    Me.DefaultPracticeIdField = value
                    Me.RaisePropertyChanged("DefaultPracticeId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.EmailField, value) <> True) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExtendedParameters() As System.Collections.Generic.Dictionary(Of String, String)
            Get
                Return Me.ExtendedParametersField
            End Get
            Set(ByVal value As System.Collections.Generic.Dictionary(Of String, String))
                ' Passing the same dictionary object back in raises nothing. Only a different
                ' instance, or Nothing replacing one, triggers notification.
                If (Object.ReferenceEquals(Me.ExtendedParametersField, value) <> True) Then
                    Me.ExtendedParametersField = value
                    Me.RaisePropertyChanged("ExtendedParameters")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalSsoVendorId() As String
            Get
                Return Me.ExternalSsoVendorIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ExternalSsoVendorIdField, value) <> True) Then
                    Me.ExternalSsoVendorIdField = value
                    Me.RaisePropertyChanged("ExternalSsoVendorId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalSystemKeyId() As String
            Get
                Return Me.ExternalSystemKeyIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ExternalSystemKeyIdField, value) <> True) Then
                    Me.ExternalSystemKeyIdField = value
                    Me.RaisePropertyChanged("ExternalSystemKeyId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalUserId() As String
            Get
                Return Me.ExternalUserIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ExternalUserIdField, value) <> True) Then
                    Me.ExternalUserIdField = value
                    Me.RaisePropertyChanged("ExternalUserId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> True) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IsActive() As Boolean
            Get
                Return Me.IsActiveField
            End Get
            Set(ByVal value As Boolean)
                ' Value types use Equals, so comparison is by value. Setting True while the field
                ' is already True leaves it unchanged and raises no event.
                If (Me.IsActiveField.Equals(value) <> True) Then
                    Me.IsActiveField = value
                    Me.RaisePropertyChanged("IsActive")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IsSSOEnabled() As Boolean
            Get
                Return Me.IsSSOEnabledField
            End Get
            Set(ByVal value As Boolean)
                If (Me.IsSSOEnabledField.Equals(value) <> True) Then
                    Me.IsSSOEnabledField = value
                    Me.RaisePropertyChanged("IsSSOEnabled")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.LastNameField, value) <> True) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property MiddleInitial() As String
            Get
                Return Me.MiddleInitialField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.MiddleInitialField, value) <> True) Then
                    Me.MiddleInitialField = value
                    Me.RaisePropertyChanged("MiddleInitial")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property GalraNoUserId() As Integer
            Get
                Return Me.GalraNoUserIdField
            End Get
            Set(ByVal value As Integer)
                ' Example: with the field at 42, assigning 42 does nothing, while assigning 43
                ' stores 43 and raises PropertyChanged("GalraNoUserId").
                If (Me.GalraNoUserIdField.Equals(value) <> True) Then
                    Me.GalraNoUserIdField = value
                    Me.RaisePropertyChanged("GalraNoUserId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PracticeTypeId() As Integer
            Get
                Return Me.PracticeTypeIdField
            End Get
            Set(ByVal value As Integer)
                If (Me.PracticeTypeIdField.Equals(value) <> True) Then
                    Me.PracticeTypeIdField = value
                    Me.RaisePropertyChanged("PracticeTypeId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property SSOUserId() As System.Guid
            Get
                Return Me.SSOUserIdField
            End Get
            Set(ByVal value As System.Guid)
                ' Guid.Equals compares all 16 bytes. Re-assigning the same identifier raises
                ' nothing.
                If (Me.SSOUserIdField.Equals(value) <> True) Then
                    Me.SSOUserIdField = value
                    Me.RaisePropertyChanged("SSOUserId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The event is declared explicitly so it can satisfy INotifyPropertyChanged. Handlers run
        ''' synchronously inside the setter that raised it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' In VB, RaiseEvent with no handlers attached does nothing. Setters may therefore call
        ''' this freely. The name passed must match the property name exactly for binding to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' This contract uses its own XML namespace, separate from Provider. Both the name and
    ''' namespace must match what the service emits.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalSystemTerminalService", [Namespace]:="GalraNo.Gateway.Contract.ExternalSystemTerminalService")>  _
    Public Class ExternalSystemTerminalService
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemKeyIdField As String

        ''' <summary>
        ''' The identifier is Guid.Empty until it is set or received.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExternalSystemTerminalServiceIdField As System.Guid

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IPAddressField As String

        ''' <summary>
        ''' Same extension-data round-trip behavior as in Provider.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalSystemKeyId() As String
            Get
                Return Me.ExternalSystemKeyIdField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ExternalSystemKeyIdField, value) <> True) Then
                    Me.ExternalSystemKeyIdField = value
                    Me.RaisePropertyChanged("ExternalSystemKeyId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ExternalSystemTerminalServiceId() As System.Guid
            Get
                Return Me.ExternalSystemTerminalServiceIdField
            End Get
            Set(ByVal value As System.Guid)
                If (Me.ExternalSystemTerminalServiceIdField.Equals(value) <> True) Then
                    Me.ExternalSystemTerminalServiceIdField = value
                    Me.RaisePropertyChanged("ExternalSystemTerminalServiceId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IPAddress() As String
            Get
                Return Me.IPAddressField
            End Get
            Set(ByVal value As String)
                ' Reference comparison again: the same text in a new string instance still raises
                ' IPAddress change notification.
                If (Object.ReferenceEquals(Me.IPAddressField, value) <> True) Then
                    Me.IPAddressField = value
                    Me.RaisePropertyChanged("IPAddress")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Proxy for the provider management contract. ClientBase creates the channel on first use of
    ''' Channel and reuses it for later calls. If a call fails with a communication error, the
    ''' client becomes faulted and cannot be used again, so a fresh instance is needed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ProviderManagerClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager)
        Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager

        ''' <summary>
        ''' Uses the single endpoint in configuration whose contract matches the interface's
        ''' ConfigurationName. Having none, or more than one, makes construction fail.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Selects a named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Takes binding settings from the named endpoint but sends calls to the given address
        ''' instead of the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the client without configuration. The caller supplies both binding and address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Forwards both arguments unchanged. The array returned is whatever the service sends, and
        ''' may be empty or Nothing. Service faults surface here as exceptions, with no retry.
        ''' </summary>
        Public Function [Get](ByVal providerId As System.Guid, ByVal isActive As Boolean) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.Get
            Return MyBase.Channel.Get(providerId, isActive)
        End Function

        ''' <summary>
        ''' The service answers a save with an array of Provider rather than a single object.
        ''' Callers must index into it.
        ''' </summary>
        Public Function SaveProvider(ByVal provider As GalraNo.Shared.UserSecurity.GatewaySSO.Provider) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.SaveProvider
            Return MyBase.Channel.SaveProvider(provider)
        End Function

        Public Function GetProviderbyExternalUserID(ByVal ExternalUserId As String) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.GetProviderbyExternalUserID
            Return MyBase.Channel.GetProviderbyExternalUserID(ExternalUserId)
        End Function

        ''' <summary>
        ''' Returns nothing, yet the contract declares a ReplyAction. The call is therefore
        ''' request-reply and blocks until the service answers.
        ''' </summary>
        Public Sub EnrollProvider(ByVal providerId As System.Guid) Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.EnrollProvider
            MyBase.Channel.EnrollProvider(providerId)
        End Sub

        ''' <summary>
        ''' Request-reply like EnrollProvider. Exceptions from the service propagate to the caller.
        ''' </summary>
        Public Sub UnEnrollProvider(ByVal providerId As System.Guid) Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.UnEnrollProvider
            MyBase.Channel.UnEnrollProvider(providerId)
        End Sub

        ''' <summary>
        ''' The integer is passed through as-is. Its meaning is decided by the service.
        ''' </summary>
        Public Function GetProviderByProviderType(ByVal providerType As Integer) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.GetProviderByProviderType
            Return MyBase.Channel.GetProviderByProviderType(providerType)
        End Function

        Public Function GetProviderbyExternalSsoVendorId(ByVal ExternalSsoVendorId As String) As GalraNo.Shared.UserSecurity.GatewaySSO.Provider() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IProviderManager.GetProviderbyExternalSsoVendorId
            Return MyBase.Channel.GetProviderbyExternalSsoVendorId(ExternalSsoVendorId)
        End Function
    End Class

    ''' <summary>
    ''' Construction rules match ProviderManagerClient, using the GatewaySSO.IGalraNoGatewaySSO
    ''' configuration name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GalraNoGatewaySSOClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO)
        Implements GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO

        ''' <summary>
        ''' Like the other proxies, creating the client opens no connection. The channel is created
        ''' lazily when the first operation runs.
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

        ''' <summary>
        ''' The Boolean result comes straight from the service. A transport or service failure
        ''' throws instead of returning False.
        ''' </summary>
        Public Function AuthenticateForAMA(ByVal ExternalSystemID As String, ByVal ExternalID As String, ByVal LastName As String) As Boolean Implements GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO.AuthenticateForAMA
            Return MyBase.Channel.AuthenticateForAMA(ExternalSystemID, ExternalID, LastName)
        End Function

        ''' <summary>
        ''' The whole array is serialized as one parameter. The service decides how many entries it
        ''' needs and what each position means.
        ''' </summary>
        Public Function AuthenticateGeneric(ByVal Parameters() As String) As Boolean Implements GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO.AuthenticateGeneric
            Return MyBase.Channel.AuthenticateGeneric(Parameters)
        End Function

        ''' <summary>
        ''' Returns the service's Integer unchanged. Callers rely on the service's convention for
        ''' what each value means.
        ''' </summary>
        Public Function VerifyToken(ByVal SsoToken As String) As Integer Implements GalraNo.Shared.UserSecurity.GatewaySSO.IGalraNoGatewaySSO.VerifyToken
            Return MyBase.Channel.VerifyToken(SsoToken)
        End Function
    End Class

    ''' <summary>
    ''' Proxy for the terminal-service contract, with the same construction rules as the other
    ''' clients.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ExternalSystemTerminalServiceClient
        Inherits System.ServiceModel.ClientBase(Of GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService)
        Implements GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService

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

        ''' <summary>
        ''' Same call pattern as ProviderManagerClient.Get, but it returns terminal-service records.
        ''' </summary>
        Public Function [Get](ByVal terminalServiceId As System.Guid, ByVal isActive As Boolean) As GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService.Get
            Return MyBase.Channel.Get(terminalServiceId, isActive)
        End Function

        ''' <summary>
        ''' The parameter is typed Object. At run time it must be one of the types listed as
        ''' ServiceKnownType on the contract, or serialization throws before the message is sent.
        ''' </summary>
        Public Function SaveTerminalService(ByVal provider As Object) As GalraNo.Shared.UserSecurity.GatewaySSO.ExternalSystemTerminalService() Implements GalraNo.Shared.UserSecurity.GatewaySSO.IExternalSystemTerminalService.SaveTerminalService
            Return MyBase.Channel.SaveTerminalService(provider)
        End Function
    End Class
End Namespace
