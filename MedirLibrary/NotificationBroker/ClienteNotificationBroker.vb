' Defines the data contracts for faults returned by the notification broker service, and a WCF
' client that forwards notification requests to that service. FaultExceptionBase carries a
' required description and an optional native message. The two derived fault classes add no
' members and differ only in their contract name. The base lists them as known types, so a
' serialized derived fault is accepted where the base type is expected. NotificationBrokerClient
' passes each GetNotifications call straight to the channel that ClientBase builds, so the
' endpoint and binding come from configuration or from the constructor arguments.
Option Compare Text

Imports System.ServiceModel
Imports System.ServiceModel.Channels

Namespace NotificationBroker
    ''' <summary>
    ''' The KnownType entries let the DataContractSerializer read a GetNotificationsFaultException
    ''' or an ExpirationFaultException in place of this type. Any further subclass needs its own
    ''' entry here, or deserializing it through the base contract fails.
    ''' </summary>
    <System.Serializable(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute(Name:="FaultExceptionBase", NameSpace:="urn:medir:business:notificationbroker:service:1.0"),
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Global.MedirLibrary.NotificationBroker.GetNotificationsFaultException)),
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Global.MedirLibrary.NotificationBroker.ExpirationFaultException))>
    Class FaultExceptionBase
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Keeps XML elements that the contract does not define, so they survive a read followed by
        ''' a rewrite. NonSerialized keeps them out of binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        Private DescriptionField As String
        ''' <summary>
        ''' OptionalField lets binary deserialization succeed on a stream that lacks this field.
        ''' DescriptionField has no such mark, so it must be present in that format.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private NativeMessageField As String

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes deserialization fail when the Description element is missing. The
        ''' setter compares references, not text, so assigning an equal string held in a different
        ''' instance still raises PropertyChanged. Option Compare Text has no effect on this check.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> True) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Not required, so a fault without this element deserializes with NativeMessage left as
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Friend Property NativeMessage() As String
            Get
                Return Me.NativeMessageField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.NativeMessageField, value) <> True) Then
                    Me.NativeMessageField = value
                    Me.RaisePropertyChanged("NativeMessage")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Handlers run synchronously on the setter's thread after the field is updated. With no
        ''' subscribers, RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.Serializable(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute(Name:="GetNotificationsFaultException", NameSpace:="urn:medir:business:notificationbroker:service:1.0"),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    Class GetNotificationsFaultException
        Inherits Global.MedirLibrary.NotificationBroker.FaultExceptionBase
    End Class

    <System.Serializable(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute(Name:="ExpirationFaultException", NameSpace:="urn:medir:business:notificationbroker:service:1.0"),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>
    Class ExpirationFaultException
        Inherits Global.MedirLibrary.NotificationBroker.FaultExceptionBase
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Class NotificationBrokerClient
        Inherits ClientBase(Of INotificationBroker)
        Implements INotificationBroker

        ''' <summary>
        ''' Uses the endpoint configured for INotificationBroker. The other overloads pick a named
        ''' endpoint, override its address, or bypass configuration entirely with an explicit
        ''' binding and address.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(endpointConfigurationName As String, remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(endpointConfigurationName As String, remoteAddress As EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(binding As Binding, remoteAddress As EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Hands the request unchanged to the ClientBase channel proxy, so communication errors and
        ''' service faults surface as exceptions from this call.
        ''' </summary>
        Public Function GetNotifications(notificationRequest As NotificationRequest) As NotificationResponse Implements INotificationBroker.GetNotifications
            Return Channel.GetNotifications(notificationRequest)
        End Function
    End Class
End Namespace
